Namespace DEEPEX2014
Public Module MOD_ConcreteElements
    ''' <summary>
    ''' Shared section catalogues: an element refers into these by Sec_Index, and the
    ''' ConcreteElement constructor reads their upper bound to pick a default index, so each must be
    ''' allocated before an element of its kind is built.
    ''' </summary>
    Public Sections_Beams() As ConcreteSection
    Public Sections_Columns() As ConcreteSection

    ''' <summary>
    ''' Module-wide element lists, indexed by the itm argument of the grid and graph helpers below;
    ''' a Nothing list is written to XML as a count of -1.
    ''' </summary>
    Public Elements_Beams() As ConcreteElement
    Public Elements_Columns() As ConcreteElement
    ''' <summary>
    ''' Slab sections and elements; in this file they are used only by GenerateLongBarTable when the
    ''' problem type is 1.
    ''' </summary>
    Public Sections_Slabs() As MOD_RC_Slab.Slab_Section
    Public Elements_Slabs() As MOD_RC_Slab.Slab_RC
    ''' <summary>
    ''' Joint and 3-D node lists kept alongside the elements; joint arrays of this type are what
    ''' PassNodeElevationsToTop indexes by an element's Node_index1 and Node_index2.
    ''' </summary>
    Public Joints() As MOD_Frame.Joint
    Public Project_nodes() As MOD_RC_Slab.Node3D
    ''' <summary>
    ''' Chooses whether DrawElementSideViewAndDiagrams labels segment dimensions with real lengths
    ''' or with L1, L2... tags.
    ''' </summary>
    Public OptionShowRealElementDimensions As Boolean

    ''' <summary>
    ''' Writes two sibling groups, Beam_Elements then Column_Elements, each led by a count element
    ''' and followed by one child per element, whose id is its array index. The count actually
    ''' written is the upper bound, so two beams give 1 and an empty or Nothing list gives -1;
    ''' ReadConcreteElementsXML ReDims with that value, which restores the right size.
    ''' </summary>
    Public Sub WriteConcreteElementsToXML(ByRef x As Xml.XmlWriter, ByRef id As String)
        x.WriteStartElement("Beam_Elements")
        Dim i As Integer
        Dim n As Integer
        ' Nothing is treated as an empty list, so the count element is still written and the
        ' reader sees -1.
        If Elements_Beams Is Nothing Then
            n = -1
        Else
            n = Elements_Beams.GetUpperBound(0)
        End If
        x.WriteElementString("Number_of_Beam_Elements", CStr(n))
        If n >= 0 Then
            For i = 0 To n
                ' The child tag (Concrete_Beam or Concrete_Column) is chosen by each element's own
                ' Type, not by which list it sits in.
                Elements_Beams(i).WriteConcreteElementToXML(x, i)
            Next
        End If
        x.WriteEndElement()
        ' Unlike the beam group, the column group carries an id attribute of "All".
        x.WriteStartElement("Column_Elements")
        x.WriteAttributeString("id", "All")
        If Elements_Columns Is Nothing Then
            n = -1
        Else
            n = Elements_Columns.GetUpperBound(0)
        End If
        x.WriteElementString("Number_of_Column_Elements", CStr(n))
        If n >= 0 Then
            For i = 0 To n
                Elements_Columns(i).WriteConcreteElementToXML(x, i)
            Next
        End If
        x.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Rebuilds one element list from a Beam_Elements or Column_Elements node. The count child
    ''' ReDims SC, so it must come before any element child, as the writer places it; otherwise the
    ''' assignments into SC fail and On Error Resume Next skips them silently. Elements fill SC in
    ''' document order starting at 0, and their id attributes are not consulted. A stored count of
    ''' -1 leaves a zero-length array rather than Nothing.
    ''' </summary>
    Public Sub ReadConcreteElementsXML(ByRef xL As Xml.XmlNode, ByRef SC() As ConcreteElement, ByRef MyVER As Double, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyI As ProjectInformation)
        On Error Resume Next
        SC = Nothing
        Dim x As Xml.XmlNode
        Dim n As Integer
        Dim itm As Integer = -1
        For Each x In xL.ChildNodes
            Select Case x.LocalName
                ' Both count tags are accepted so the same routine serves either group.
                Case Is = "Number_of_Beam_Elements", "Number_of_Column_Elements"
                    n = CInt(x.InnerText)
                    ' The value read is an upper bound, so ReDim gives n + 1 slots, one per
                    ' element written.
                    ReDim SC(n)
                Case Is = "Concrete_Beam"
                    itm += 1
                    ' The constructor fills default sections, loads and end points, which
                    ' ReadConcreteElementXML then overwrites field by field.
                    SC(itm) = New ConcreteElement(ConcreteElement.Element_Beam)
                    Call SC(itm).ReadConcreteElementXML(x, MyVER, MCONC, MREB, MyI)
                    ' Set again after reading so the tag name, not a stored Type child, decides
                    ' the kind.
                    SC(itm).Type = ConcreteElement.Element_Beam
                Case Is = "Concrete_Column"
                    itm += 1
                    SC(itm) = New ConcreteElement(ConcreteElement.Element_Column)
                    Call SC(itm).ReadConcreteElementXML(x, MyVER, MCONC, MREB, MyI)
                    SC(itm).Type = ConcreteElement.Element_Column
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Fills the correlation picker with the M-N interaction curve of section indx of element itm:
    ''' Ptype 0 uses Elements_Beams, 2 uses Elements_Columns, and any other value leaves the picker
    ''' with no curve but still sets the axis titles. Existing curves are cleared first, so repeated
    ''' calls do not stack curves.
    ''' </summary>
    Public Sub GenerateEnvelopeGraphsBasedOnProblemType(ByRef C As correlationControl.CorrelationValuePicker, ByRef Ptype As Integer, ByRef itm As Integer, ByRef indx As Integer, ByRef AddImg As Boolean, ByRef IsCalculated As Boolean, ByRef MyI As ProjectInformation)
        C.clearCurves()
        Select Case Ptype
            Case Is = 0
                Elements_Beams(itm).GenerateCorrelationGraph(C, indx, IsCalculated, AddImg)
            Case Is = 2
                Elements_Columns(itm).GenerateCorrelationGraph(C, indx, IsCalculated, AddImg)
        End Select
        ' Axis titles take their units from the project information, so they follow whatever unit
        ' system is current.
        C.XAxisTitle = "Bending moment, M (" & MyI.UnitM & ")"
        C.YAxisTitle = "Axial + Compression, N (" & MyI.UnitF & ")"
        C.GraphControl.GraphPane.Title.FontSpec.Size = 14
    End Sub

    ''' <summary>
    ''' Shows the load-and-check table of detailed section indx of element itm, with Ptype choosing
    ''' the list as in the graph routine (0 beam, 2 column). An error raised before the table is
    ''' filled is skipped by On Error Resume Next and leaves S as Nothing, which hides the grid.
    ''' </summary>
    Public Sub GenerateLoadRatTable(ByRef D As DataGridView, ByRef Ptype As Integer, ByRef itm As Integer, ByRef indx As Integer, ByRef MyI As ProjectInformation)
        On Error Resume Next
        ' Rows are cleared before the table is built, so a failure leaves an empty grid.
        D.Rows.Clear()
        Dim S(,) As String
        Select Case Ptype
            Case Is = 0
                Elements_Beams(itm).DetailSec(indx).GenerateLoadAndCheckTable(True, S, MyI)
            Case Is = 2
                Elements_Columns(itm).DetailSec(indx).GenerateLoadAndCheckTable(True, S, MyI)
        End Select
        If S IsNot Nothing Then
            ' The table is rebuilt with headers taken from row 0 of S.
            Call GenerateGridFromStringNoRowHeader(D, S, True)
            ' Widths are set after the grid is rebuilt, because GenerateGridFromStringNoRowHeader
            ' clears and recreates every column at width 60.
            D.Columns(2).Width = 40
            D.Columns(3).Width = 40
            D.Visible = True
        Else
            D.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Beams and columns list their longitudinal bars in D1 and slabs list theirs in D2 through the
    ''' RC solver; Ptype 0 is beam, 2 column, 1 slab. Both grids are emptied first, so the grid not
    ''' used for this type stays blank.
    ''' </summary>
    Public Sub GenerateLongBarTable(ByRef D1 As DataGridView, ByRef D2 As DataGridView, ByRef Ptype As Integer, ByRef itm As Integer, ByRef indx As Integer, ByRef RCS As RCsolver, ByRef MyI As ProjectInformation)
        On Error Resume Next
        D1.Rows.Clear()
        D2.Rows.Clear()
        Select Case Ptype
            Case Is = 0
                Elements_Beams(itm).GenerateLongBarGrid(D1, MyI)
            Case Is = 2
                Elements_Columns(itm).GenerateLongBarGrid(D1, MyI)
            ' Slab elements use their own long-bar routine, which takes the RC solver and fills
            ' the second grid.
            Case Is = 1
                Elements_Slabs(itm).GenerateLongBarGrid(D2, RCS)
        End Select
    End Sub

    ''' <summary>
    ''' Copies geometry, loads, cross-sections, reinforcement flags and state from C1 into C2,
    ''' creating C2 if it is Nothing (the ByRef parameter hands the new object back). Sections and
    ''' Frame_Res are rebuilt as new objects sized from C1.Sections, so C1.Frame_Res must have at
    ''' least that many entries. Fields this routine does not touch, such as DetailSec, LongBars,
    ''' Load_Envelope, IsTopReinforcement, the Rebar fields and Column_Reinf_Type, keep whatever C2
    ''' held before.
    ''' </summary>
    Public Sub Copy_Concrete_Elements(ByRef C1 As ConcreteElement, ByRef C2 As ConcreteElement)
        ' C1.Type is passed so a new C2 receives the right number of default sections and load
        ' slots before they are overwritten below.
        If C2 Is Nothing Then C2 = New ConcreteElement(C1.Type)
        C2.Name_Elem = C1.Name_Elem
        C2.Type = C1.Type
        C2.L = C1.L
        C2.Lcrit_Start = C1.Lcrit_Start
        C2.Lcrit_End = C1.Lcrit_End
        C2.L_first_bar_End = C1.L_first_bar_End
        C2.L_first_bar_Start = C1.L_first_bar_Start
        C2.L_offser_Start = C1.L_offser_Start
        C2.L_offset_End = C1.L_offset_End
        C2.Sec_Index = C1.Sec_Index
        C2.Node_index1 = C1.Node_index1
        C2.Node_index2 = C1.Node_index2
        Call MOD_RC_Slab.Copy_Node3DC(C1.P0, C2.P0)
        Call MOD_RC_Slab.Copy_Node3DC(C1.P1, C2.P1)
        C2.Loads_Defined = C1.Loads_Defined
        C2.Rotation = C1.Rotation
        Dim n1 As Integer
        Dim n2 As Integer
        ' C1.Sections must not be Nothing here; its length sets the size of both Sections and
        ' Frame_Res in C2, and each slot gets a new ConcreteSection that CopySections then fills.
        Dim n As Integer = C1.Sections.GetUpperBound(0)
        ReDim C2.Sections(n)
        ReDim C2.Frame_Res(n)
        Dim i As Integer
        Dim nS As Integer
        ' C2.Frame_Res(i) is created before CopyTo so the copy has a target object.
        For i = 0 To n
            C2.Sections(i) = New ConcreteSection(1)
            Call CopySections(C1.Sections(i), C2.Sections(i))
            C2.Frame_Res(i) = New MOD_Frame.Frame_External_Resistance
            Call C1.Frame_Res(i).CopyTo(C2.Frame_Res(i))
        Next
        ' Local axes are copied entry by entry into a new 2-D array of the same bounds; Nothing in
        ' C1 gives Nothing in C2.
        If C1.LocalAxes IsNot Nothing Then
            n1 = C1.LocalAxes.GetUpperBound(0)
            n2 = C1.LocalAxes.GetUpperBound(1)
            ReDim C2.LocalAxes(n1, n2)
            For i = 0 To n1
                For k As Integer = 0 To n2
                    C2.LocalAxes(i, k) = C1.LocalAxes(i, k)
                Next
            Next
        Else
            C2.LocalAxes = Nothing
        End If
        ' Stirrup positions follow the same rule: a new array of equal length, or Nothing when C1
        ' has none.
        If C1.ShearReinfPosition IsNot Nothing Then
            nS = C1.ShearReinfPosition.GetUpperBound(0)
            ReDim C2.ShearReinfPosition(nS)
            For i = 0 To nS
                C2.ShearReinfPosition(i) = C1.ShearReinfPosition(i)
            Next
        Else
            C2.ShearReinfPosition = Nothing
        End If
        ' Both bounds start at -1 so a Nothing or empty load array on C1 yields Nothing on C2, not
        ' an empty array.
        n1 = -1
        n2 = -1
        If C1.Load_Max IsNot Nothing Then n1 = C1.Load_Max.GetUpperBound(0)
        If C1.Load_Min IsNot Nothing Then n2 = C1.Load_Min.GetUpperBound(0)
        If n1 >= 0 Then
            ReDim C2.Load_Max(n1)
            For i = 0 To n1
                C2.Load_Max(i) = New PointLoading
                C1.Load_Max(i).CopyTo(C2.Load_Max(i))
            Next
        Else
            C2.Load_Max = Nothing
        End If
        If n2 >= 0 Then
            ReDim C2.Load_Min(n2)
            For i = 0 To n2
                C2.Load_Min(i) = New PointLoading
                C1.Load_Min(i).CopyTo(C2.Load_Min(i))
            Next
        Else
            C2.Load_Min = Nothing
        End If
        ' The six named load records are copied into objects C2 already holds; the constructor
        ' creates them, so a C2 supplied by the caller must have them set too.
        C1.StartLoad_Max.CopyTo(C2.StartLoad_Max)
        C1.StartLoad_Min.CopyTo(C2.StartLoad_Min)
        C1.MiddleLoad_Min.CopyTo(C2.MiddleLoad_Min)
        C1.MiddleLoad_Max.CopyTo(C2.MiddleLoad_Max)
        C1.EndLoad_Min.CopyTo(C2.EndLoad_Min)
        C1.EndLoad_max.CopyTo(C2.EndLoad_max)
        ' Design results and state flags are copied last, so C2 reports the same calculated,
        ' selected and active state as C1.
        C2.As_required_start = C1.As_required_start
        C2.As_required_middle = C1.As_required_middle
        C2.As_required_End = C1.As_required_End
        C2.ShearReinfSpacing_NotCritical = C1.ShearReinfSpacing_NotCritical
        C2.ReiforcementIsDefined = C1.ReiforcementIsDefined
        C2.IsCalculated = C1.IsCalculated
        C2.Is_Selected = C1.Is_Selected
        C2.Member_Index = C1.Member_Index
        C2.Is_Active = C1.Is_Active
    End Sub

    ''' <summary>
    ''' Fills D from a string table laid out as S(column, row): row 0 holds column titles from
    ''' column 1 on, column 0 holds row-header text, and the data sit in S(1..nC, 1..nR). For S(3,
    ''' 4) the grid gets 3 columns and 4 rows, grid cell (0, 0) taking S(1, 1). With UpdateHeader
    ''' false the existing columns are kept, so they must already number at least nC.
    ''' </summary>
    Public Sub GenerateGridFromStringWithRowHeader(ByRef D As DataGridView, ByRef S(,) As String, ByRef UpdateHeader As Boolean)
        Dim nC As Integer = S.GetUpperBound(0)
        Dim nR As Integer = S.GetUpperBound(1)
        D.Rows.Clear()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        ' Header column i comes from S(i + 1, 0) because S(0, 0) is the corner above the row
        ' headers.
        If UpdateHeader Then
            D.Columns.Clear()
            For i = 0 To nC - 1
                D.Columns.Add("col" & CStr(i), S(i + 1, 0))
                D.Columns(i).Width = 60
                D.Columns(i).ReadOnly = True
                D.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End If
        ' All rows are added at once and then filled by index; user adding and deleting is
        ' switched off so the row count stays matched to S.
        D.Rows.Add(nR)
        D.AllowUserToAddRows = False
        D.AllowUserToDeleteRows = False
        ' Grid row k shows row k + 1 of S, its header cell taking S(0, k + 1).
        For i = 1 To nR
            k = i - 1
            D.Rows(k).HeaderCell.Value = S(0, i)
            For j = 1 To nC
                D(j - 1, k).Value = S(j, i)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same S(column, row) layout as the row-header version but with no header column, so all nC +
    ''' 1 columns of S become grid columns. With UpdateHeader true, row 0 supplies the titles and
    ''' rows 1..nR the data: S(6, 4) gives 7 columns and 4 rows. With UpdateHeader false the
    ''' existing columns are kept and every row of S, including row 0, is treated as data, giving nR
    ''' + 1 rows.
    ''' </summary>
    Public Sub GenerateGridFromStringNoRowHeader(ByRef D As DataGridView, ByRef S(,) As String, ByRef UpdateHeader As Boolean)
        Dim nC As Integer = S.GetUpperBound(0)
        Dim nR As Integer = S.GetUpperBound(1)
        D.Rows.Clear()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        ' Columns are recreated only when headers are updated; otherwise the values fill the
        ' columns already present.
        If UpdateHeader Then
            D.Columns.Clear()
            For i = 0 To nC
                D.Columns.Add("col" & CStr(i), S(i, 0))
                D.Columns(i).Width = 60
                D.Columns(i).ReadOnly = True
                D.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        Else
            ' One more row is needed because row 0 of S is data rather than titles in this mode.
            nR = nR + 1
        End If
        D.Rows.Add(nR)
        D.AllowUserToAddRows = False
        D.AllowUserToDeleteRows = False
        ' The two fill loops differ only in the source row: offset by one past the title row, or
        ' taken directly.
        If UpdateHeader Then
            For i = 1 To nR
                k = i - 1
                For j = 0 To nC
                    D(j, k).Value = S(j, i)
                Next
            Next
        Else
            For i = 1 To nR
                k = i - 1
                For j = 0 To nC
                    D(j, k).Value = S(j, k)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' One beam or column, held as a short array of cross-sections along its length (three for a
    ''' beam: start, middle, end; two for a column) with parallel arrays of max and min point loads
    ''' and frame resistances. DetailSec holds the analysed form of each section and LongBars the
    ''' bar runs through consecutive sections; both are derived, rebuilt by the Generate_ methods,
    ''' and DetailSec also by the XML reader. Many members index these arrays by fixed slot, so
    ''' Load_Max, Load_Min and Frame_Res must keep at least as many entries as Sections.
    ''' </summary>
    Public Class ConcreteElement
        ''' <summary>
        ''' Element kind, compared with Element_Beam (0) and Element_Column (1) declared at the end
        ''' of the class; it also decides which load slot means start and which means end.
        ''' </summary>
        Public Type As Integer
        Public Name_Elem As String
        Public Member_Index As Integer
        Public L As Double
        Public IsCalculated As Boolean = False
        Public Lcrit_Start As Double
        Public Lcrit_End As Double
        Public L_first_bar_Start As Double
        Public L_first_bar_End As Double
        Public L_offser_Start As Double
        Public L_offset_End As Double
        ''' <summary>
        ''' Cross-sections along the element; beams use slots 0, 1, 2 for start, middle and end,
        ''' while for columns the writer and reader put the start loads in slot 1 and the end loads
        ''' in slot 0.
        ''' </summary>
        Public Sections() As ConcreteSection
        ''' <summary>
        ''' One detailed section per entry of Sections, same index; created by the Generate_ methods
        ''' and ReadConcreteElementXML and read by every drawing, graph and long-bar routine.
        ''' </summary>
        Public DetailSec() As MOD_ConcreteDetailSection.ConcreteDetailedSection
        ''' <summary>
        ''' Per-section frame resistance records, kept the same length as Sections by the
        ''' constructor and by Copy_Concrete_Elements.
        ''' </summary>
        Public Frame_Res() As MOD_Frame.Frame_External_Resistance
        Public Sec_Index As Integer
        Public Node_index1 As Integer
        Public Node_index2 As Integer
        Public P0 As MOD_RC_Slab.Node3D
        Public P1 As MOD_RC_Slab.Node3D
        ''' <summary>
        ''' The constructor leaves a single entry; Copy_Concrete_Elements copies whatever bounds it
        ''' finds.
        ''' </summary>
        Public LocalAxes(,) As String
        ''' <summary>
        ''' Max and min point loads per section slot, each entry created by the constructor so later
        ''' code can write into fields without a Nothing check.
        ''' </summary>
        Public Load_Min() As PointLoading
        Public Load_Max() As PointLoading
        ''' <summary>
        ''' Read only by GenerateLoadMomentAxialArrays in general mode 2, where it supplies the M-N
        ''' points instead of Load_Max and Load_Min.
        ''' </summary>
        Public Load_Envelope() As PointLoading
        ''' <summary>
        ''' Six named load records created by the constructor and carried through copying and unit
        ''' conversion.
        ''' </summary>
        Public StartLoad_Min As PointLoading
        Public StartLoad_Max As PointLoading
        Public MiddleLoad_Min As PointLoading
        Public MiddleLoad_Max As PointLoading
        Public EndLoad_Min As PointLoading
        Public EndLoad_max As PointLoading
        ''' <summary>
        ''' Loads_Defined starts False and is stored, read and copied; the load arrays exist
        ''' whatever its value.
        ''' </summary>
        Public Loads_Defined As Boolean
        Public As_required_start As Double
        Public As_required_middle As Double
        Public As_required_End As Double
        ''' <summary>
        ''' Stirrup positions along the element in length units; DrawSideView adds each to the start
        ''' pixel, while DrawSideViewColumn measures each up from the base pixel.
        ''' </summary>
        Public ShearReinfPosition() As Double
        Public ShearReinfSpacing_NotCritical As Double
        Public ReiforcementIsDefined As Boolean
        ''' <summary>
        ''' One flag per section, sized in the constructor to match Sections.
        ''' </summary>
        Public IsTopReinforcement() As Boolean
        ''' <summary>
        ''' Bar records start as the first entry of the global Rebars table and are rescaled in
        ''' ModifyUnits.
        ''' </summary>
        Public Rmax As Rebar
        Public Rmin As Rebar
        Public RmaxTOP As Rebar
        Public RmaxBOT As Rebar
        ''' <summary>
        ''' Bar runs built by DetermineLongBarsForAllSections, sorted by falling Y, each with start
        ''' and end positions along the element and a count of identical bars.
        ''' </summary>
        Public LongBars() As MOD_ConcreteDetailSection.LongBar
        Public Is_Selected As Boolean
        Public Is_Active As Boolean
        ''' <summary>
        ''' Rotation starts at 0 and is carried through XML and copying.
        ''' </summary>
        Public Rotation As Double = 0
        ''' <summary>
        ''' Builds a default element of length 3: a beam gets three sections lying along X from -L/2
        ''' to L/2, a column two sections standing along Z from L/2 down to -L/2, so a beam runs
        ''' from x = -1.5 to 1.5 and a column from z = 1.5 to -1.5. Load_Max, Load_Min and Frame_Res
        ''' are sized from Sections afterwards, so their length follows the section count: 3 for
        ''' beams and 2 for any other kind.
        ''' </summary>
        Sub New(ByRef Element_Type As Integer)
            If Element_Type = ELEMENT_BEAM Then
                'initialize all elements only if Is_Beam
                IsCalculated = False
                L = 3
                L_first_bar_Start = 0.05
                L_first_bar_End = 0.05
                L_offser_Start = 0
                L_offset_End = 0
                Lcrit_Start = 0
                Lcrit_End = 0
                Member_Index = 0
                ' The default section index is 1 when the beam catalogue has at least two entries
                ' and 0 otherwise: an upper bound of 0 gives Min(1, 0) = 0 and an upper bound of 5
                ' gives 1. Sections_Beams must not be Nothing here.
                Sec_Index = Math.Max(Math.Min(1, Sections_Beams.GetUpperBound(0)), 0)
                Type = Element_Type
                Node_index1 = 0
                Node_index2 = 1
                Loads_Defined = False
                As_required_start = 0     'Required reinforcement area (Ast) at start section
                As_required_middle = 0
                As_required_End = 0
                ReiforcementIsDefined = False
                StartLoad_Min = New PointLoading
                StartLoad_Max = New PointLoading
                MiddleLoad_Min = New PointLoading
                MiddleLoad_Max = New PointLoading
                EndLoad_Min = New PointLoading
                EndLoad_max = New PointLoading
                ' Slots 0, 1 and 2 stand for start, middle and end along the beam.
                ReDim Sections(2) 'start, middle, end
                Sections(0) = New ConcreteSection(Element_Type)
                Sections(1) = New ConcreteSection(Element_Type)

                ' Only section 1 gets position and reinforcement position 1; the others keep what
                ' ConcreteSection sets by default.
                Sections(1).Position = 1
                Sections(1).reinf_pos = 1
                Sections(2) = New ConcreteSection(Element_Type)
                ' A 1x1 local-axes table with no content yet.
                ReDim LocalAxes(0, 0)
                Name_Elem = "Beam " & 0
                ReDim ShearReinfPosition(0)
                ShearReinfPosition(0) = 0
                ReDim IsTopReinforcement(2)
                IsTopReinforcement(0) = False
                IsTopReinforcement(1) = False
                IsTopReinforcement(2) = False
                ' The end nodes are centred on the origin along X, so the midpoint is at x = 0 and
                ' the P0-P1 distance equals L.
                P0 = New MOD_RC_Slab.Node3D
                P1 = New MOD_RC_Slab.Node3D
                P0.X = -L / 2
                P1.X = L / 2
                P0.Y = 0
                P1.Y = 0
                P0.Z = 0
                P1.Z = 0
            Else
                ' Columns reuse the beam defaults except for the two-section layout, a vertical
                ' axis, and a default section index of Max(Min(0, upper bound), 0), which is 0 for
                ' any allocated catalogue, empty or not; Member_Index is left at its default.
                IsCalculated = False
                L = 3
                L_first_bar_Start = 0.05
                L_first_bar_End = 0.05
                L_offser_Start = 0
                L_offset_End = 0
                Lcrit_Start = 0
                Lcrit_End = 0
                Sec_Index = Math.Max(Math.Min(0, Sections_Columns.GetUpperBound(0)), 0)
                Type = Element_Type
                Node_index1 = 0
                Node_index2 = 1
                Loads_Defined = False
                As_required_start = 0
                As_required_middle = 0
                As_required_End = 0
                ReiforcementIsDefined = False
                StartLoad_Min = New PointLoading
                StartLoad_Max = New PointLoading
                MiddleLoad_Min = New PointLoading
                MiddleLoad_Max = New PointLoading
                EndLoad_Min = New PointLoading
                EndLoad_max = New PointLoading
                ' With two sections, the column's loads, resistances and top-reinforcement flags
                ' get two slots each.
                ReDim Sections(1)
                Sections(0) = New ConcreteSection(Element_Type)
                Sections(1) = New ConcreteSection(Element_Type)

                Sections(1).Position = 1
                Sections(1).reinf_pos = 1
                ReDim LocalAxes(0, 0)
                Name_Elem = "Column " & 0
                ReDim ShearReinfPosition(0)
                ShearReinfPosition(0) = 0
                ReDim IsTopReinforcement(1)
                IsTopReinforcement(0) = False
                IsTopReinforcement(1) = False
                P0 = New MOD_RC_Slab.Node3D
                P1 = New MOD_RC_Slab.Node3D
                ' P0 is placed at the top of the column and P1 at the bottom.
                P0.Z = L / 2
                P1.Z = -L / 2
                P0.Y = 0
                P1.Y = 0
                P0.X = 0
                P1.X = 0
            End If
            ' From here on the settings apply to both kinds.
            Is_Active = False
            ' Rebars must hold at least one entry before any element is constructed, since all
            ' four bar fields start from its first bar.
            Rmax = Rebars(0)
            Rmin = Rebars(0)
            RmaxTOP = Rebars(0)
            RmaxBOT = Rebars(0)
            ShearReinfSpacing_NotCritical = 0
            Is_Selected = False
            ' Load and resistance arrays are sized after the type branch so they match the section
            ' count chosen there; every slot gets a new object so the XML reader can assign fields
            ' directly.
            Dim n As Integer = Sections.GetUpperBound(0)
            ReDim Load_Max(n)
            ReDim Load_Min(n)
            ReDim Frame_Res(n)
            Dim i As Integer
            For i = 0 To n
                Load_Max(i) = New PointLoading
                Load_Min(i) = New PointLoading
                Frame_Res(i) = New MOD_Frame.Frame_External_Resistance
            Next i
        End Sub

        ''' <summary>
        ''' Writes one Concrete_Beam or Concrete_Column element with the scalar fields, the
        ''' section-slot loads, the frame resistances, and each section followed by its
        ''' reinforcement. Tag names and slot mapping are the ones ReadConcreteElementXML expects,
        ''' so any change must be mirrored there. Beams need Load_Max and Load_Min with at least
        ''' three entries and columns at least two.
        ''' </summary>
        Public Sub WriteConcreteElementToXML(ByRef x As Xml.XmlWriter, ByRef id As String)
            Select Case Me.Type
                Case Is = ELEMENT_BEAM
                    x.WriteStartElement("Concrete_Beam")
                Case ELEMENT_COLUMN
                    x.WriteStartElement("Concrete_Column")
            End Select
            ' The id passed in is the element's index in its list, converted to text.
            x.WriteAttributeString("id", id)
            x.WriteElementString("Element_Name", Name_Elem)
            x.WriteElementString("Type", CStr(Type))
            x.WriteElementString("L", CStr(L))
            x.WriteElementString("L_first_bar_Start", CStr(L_first_bar_Start))
            x.WriteElementString("L_first_bar_End", CStr(L_first_bar_End))
            x.WriteElementString("L_offser_Start", CStr(L_offser_Start))
            x.WriteElementString("L_offset_End", CStr(L_offset_End))
            x.WriteElementString("Lcrit_Start", CStr(Lcrit_Start))
            x.WriteElementString("Lcrit_End", CStr(Lcrit_End))
            x.WriteElementString("Section_index", CStr(Sec_Index))
            x.WriteElementString("Node_index1", CStr(Node_index1))
            x.WriteElementString("Node_index2", CStr(Node_index2))
            x.WriteElementString("P0x", CStr(P0.X))
            x.WriteElementString("P0y", CStr(P0.Y))
            x.WriteElementString("P0z", CStr(P0.Z))
            x.WriteElementString("P1x", CStr(P1.X))
            x.WriteElementString("P1y", CStr(P1.Y))
            x.WriteElementString("P1z", CStr(P1.Z))
            ' Column_Reinf_Type is written for beams too, and the reader restores it for both
            ' kinds.
            x.WriteElementString("Reinf_Type", CStr(Column_Reinf_Type))
            x.WriteElementString("Is_Selected", CStr(Is_Selected))
            x.WriteElementString("Member_index", CStr(Member_Index))
            x.WriteElementString("Is_Active", CStr(Is_Active))
            x.WriteElementString("Rotation", CStr(Rotation))
            ' Beams write slots 0, 1, 2 as start, middle and end; columns (Type 1) write slot 1 as
            ' start and slot 0 as end, with no middle.
            Select Case Me.Type
                Case Is = ELEMENT_BEAM
                    x.WriteElementString("Start_point_maximum_moment_x", CStr(Load_Max(0).Mxx))
                    x.WriteElementString("Start_point_maximum_moment_y", CStr(Load_Max(0).Myy))
                    x.WriteElementString("Start_point_maximum_torsion_z", CStr(Load_Max(0).Tzz))
                    x.WriteElementString("Start_point_maximum_shear_x", CStr(Load_Max(0).Vxx))
                    x.WriteElementString("Start_point_maximum_shear_y", CStr(Load_Max(0).Vyy))
                    x.WriteElementString("Start_point_maximum_Axial", CStr(Load_Max(0).N))

                    x.WriteElementString("Start_point_minimum_moment_x", CStr(Load_Min(0).Mxx))
                    x.WriteElementString("Start_point_minimum_moment_y", CStr(Load_Min(0).Myy))
                    x.WriteElementString("Start_point_minimum_torsion_z", CStr(Load_Min(0).Tzz))
                    x.WriteElementString("Start_point_minimum_shear_x", CStr(Load_Min(0).Vxx))
                    x.WriteElementString("Start_point_minimum_shear_y", CStr(Load_Min(0).Vyy))
                    x.WriteElementString("Start_point_minimum_Axial", CStr(Load_Min(0).N))

                    x.WriteElementString("Middle_point_maximum_moment_x", CStr(Load_Max(1).Mxx))
                    x.WriteElementString("Middle_point_maximum_moment_y", CStr(Load_Max(1).Myy))
                    x.WriteElementString("Middle_point_maximum_torsion_z", CStr(Load_Max(1).Tzz))
                    x.WriteElementString("Middle_point_maximum_shear_x", CStr(Load_Max(1).Vxx))
                    x.WriteElementString("Middle_point_maximum_shear_y", CStr(Load_Max(1).Vyy))
                    x.WriteElementString("Middle_point_maximum_Axial", CStr(Load_Max(1).N))

                    x.WriteElementString("Middle_point_minimum_moment_x", CStr(Load_Min(1).Mxx))
                    x.WriteElementString("Middle_point_minimum_moment_y", CStr(Load_Min(1).Myy))
                    x.WriteElementString("Middle_point_minimum_torsion_z", CStr(Load_Min(1).Tzz))
                    x.WriteElementString("Middle_point_minimum_shear_x", CStr(Load_Min(1).Vxx))
                    x.WriteElementString("Middle_point_minimum_shear_y", CStr(Load_Min(1).Vyy))
                    x.WriteElementString("Middle_point_minimum_Axial", CStr(Load_Min(1).N))

                    x.WriteElementString("End_point_maximum_moment_x", CStr(Load_Max(2).Mxx))
                    x.WriteElementString("End_point_maximum_moment_y", CStr(Load_Max(2).Myy))
                    x.WriteElementString("End_point_maximum_torsion_z", CStr(Load_Max(2).Tzz))
                    x.WriteElementString("End_point_maximum_shear_x", CStr(Load_Max(2).Vxx))
                    x.WriteElementString("End_point_maximum_shear_y", CStr(Load_Max(2).Vyy))
                    x.WriteElementString("End_point_maximum_Axial", CStr(Load_Max(2).N))

                    x.WriteElementString("End_point_minimum_moment_x", CStr(Load_Min(2).Mxx))
                    x.WriteElementString("End_point_minimum_moment_y", CStr(Load_Min(2).Myy))
                    x.WriteElementString("End_point_minimum_torsion_z", CStr(Load_Min(2).Tzz))
                    x.WriteElementString("End_point_minimum_shear_x", CStr(Load_Min(2).Vxx))
                    x.WriteElementString("End_point_minimum_shear_y", CStr(Load_Min(2).Vyy))
                    x.WriteElementString("End_point_minimum_Axial", CStr(Load_Min(2).N))
                Case Is = 1
                    x.WriteElementString("Start_point_maximum_moment_x", CStr(Load_Max(1).Mxx))
                    x.WriteElementString("Start_point_maximum_moment_y", CStr(Load_Max(1).Myy))
                    x.WriteElementString("Start_point_maximum_torsion_z", CStr(Load_Max(1).Tzz))
                    x.WriteElementString("Start_point_maximum_shear_x", CStr(Load_Max(1).Vxx))
                    x.WriteElementString("Start_point_maximum_shear_y", CStr(Load_Max(1).Vyy))
                    x.WriteElementString("Start_point_maximum_Axial", CStr(Load_Max(1).N))
                    x.WriteElementString("Start_point_minimum_moment_x", CStr(Load_Min(1).Mxx))
                    x.WriteElementString("Start_point_minimum_moment_y", CStr(Load_Min(1).Myy))
                    x.WriteElementString("Start_point_minimum_torsion_z", CStr(Load_Min(1).Tzz))
                    x.WriteElementString("Start_point_minimum_shear_x", CStr(Load_Min(1).Vxx))
                    x.WriteElementString("Start_point_minimum_shear_y", CStr(Load_Min(1).Vyy))
                    x.WriteElementString("Start_point_minimum_Axial", CStr(Load_Min(1).N))

                    x.WriteElementString("End_point_maximum_moment_x", CStr(Load_Max(0).Mxx))
                    x.WriteElementString("End_point_maximum_moment_y", CStr(Load_Max(0).Myy))
                    x.WriteElementString("End_point_maximum_torsion_z", CStr(Load_Max(0).Tzz))
                    x.WriteElementString("End_point_maximum_shear_x", CStr(Load_Max(0).Vxx))
                    x.WriteElementString("End_point_maximum_shear_y", CStr(Load_Max(0).Vyy))
                    x.WriteElementString("End_point_maximum_Axial", CStr(Load_Max(0).N))

                    x.WriteElementString("End_point_minimum_moment_x", CStr(Load_Min(0).Mxx))
                    x.WriteElementString("End_point_minimum_moment_y", CStr(Load_Min(0).Myy))
                    x.WriteElementString("End_point_minimum_torsion_z", CStr(Load_Min(0).Tzz))
                    x.WriteElementString("End_point_minimum_shear_x", CStr(Load_Min(0).Vxx))
                    x.WriteElementString("End_point_minimum_shear_y", CStr(Load_Min(0).Vyy))
                    x.WriteElementString("End_point_minimum_Axial", CStr(Load_Min(0).N))
            End Select

            ' The flags follow the loads here; the reader accepts them in any position.
            x.WriteElementString("Loads_Defined", CStr(Loads_Defined))
            x.WriteElementString("Is_Calculated", CStr(IsCalculated))
            ' A temporary resistance object serves only as the writer for this element's Frame_Res
            ' array.
            Dim fr As New MOD_Frame.Frame_External_Resistance
            fr.Write_To_XML(x, Me.Frame_Res, "ALL")
            ' -1 is written when Sections is Nothing so the reader leaves its sections unsized.
            Dim nS As Integer = -1
            If Me.Sections IsNot Nothing Then nS = Sections.GetUpperBound(0)
            x.WriteElementString("Nsections", CStr(nS))
            If nS >= 0 Then
                Dim k As Integer
                ' Section ids run from 0, the indexes the reader uses to place each section.
                For k = 0 To nS
                    Me.Sections(k).WriteConcreteSectionToXML(x, k, "Concrete_Section")
                    ' Each section is immediately followed by its reinforcement under the same id;
                    ' the reader depends on this order because it looks up Sections(id) when it
                    ' meets the reinforcement.
                    x.WriteStartElement("SectionReinforcement")
                    x.WriteAttributeString("id", k)
                    Call WriteRebarsToXML(x, k, Me.Sections(k))
                    x.WriteEndElement()
                Next
            End If
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Reads the children of one element node in document order into an element already made by
        ''' the constructor, so P0, P1, Load_Max and Load_Min exist. Nsections must precede any
        ''' Concrete_Section because it re-dimensions Sections and DetailSec, and each section and
        ''' reinforcement child then builds a fresh detailed section at inclination 0. Load slots
        ''' are not resized by Nsections and keep the constructor's count. A conversion or index
        ''' error skips just that statement under On Error Resume Next, leaving the field unchanged.
        ''' </summary>
        Public Sub ReadConcreteElementXML(ByRef xL As Xml.XmlNode, ByRef MyVER As Double, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef MyI As ProjectInformation)
            On Error Resume Next
            Dim x As Xml.XmlNode
            Dim itmS As Integer
            Dim ISTOP As Integer = -1
            ' Each child passes through two Select blocks: the first handles scalar, section and
            ' resistance tags, the second the load tags, matched by the element's current Type.
            For Each x In xL.ChildNodes
                Select Case x.LocalName
                    Case Is = "Element_Name"
                        Name_Elem = x.InnerText
                    Case Is = "Type"
                        ' The writer puts Type before the loads, so the load tags that follow are
                        ' routed by the stored Type.
                        Type = CInt(x.InnerText)
                    Case Is = "L"
                        L = CDbl(x.InnerText)
                    Case Is = "L_first_bar_Start"
                        L_first_bar_Start = CDbl(x.InnerText)
                    Case Is = "L_first_bar_End"
                        L_first_bar_End = CDbl(x.InnerText)
                    Case Is = "L_offser_Start"
                        L_offser_Start = CDbl(x.InnerText)
                    Case Is = "L_offset_End"
                        L_offset_End = CDbl(x.InnerText)
                    Case Is = "Lcrit_Start"
                        Lcrit_Start = CDbl(x.InnerText)
                    Case Is = "Lcrit_End"
                        Lcrit_End = CDbl(x.InnerText)
                    Case Is = "Section_index"
                        Sec_Index = CInt(x.InnerText)
                    Case Is = "Node_index1"
                        Node_index1 = CInt(x.InnerText)
                    Case Is = "Node_index2"
                        Node_index2 = CInt(x.InnerText)
                    ' P0 and P1 must already exist; the constructor creates them.
                    Case Is = "P0x"
                        P0.X = CDbl(x.InnerText)
                    Case Is = "P0y"
                        P0.Y = CDbl(x.InnerText)
                    Case Is = "P0z"
                        P0.Z = CDbl(x.InnerText)
                    Case Is = "P1x"
                        P1.X = CDbl(x.InnerText)
                    Case Is = "P1y"
                        P1.Y = CDbl(x.InnerText)
                    Case Is = "P1z"
                        P1.Z = CDbl(x.InnerText)
                    ' Sets this element's Column_Reinf_Type, which drives the bar layout
                    ' ReturnRequiredBars chooses for type 0 sections.
                    Case Is = "Reinf_Type"
                        Column_Reinf_Type = CInt(x.InnerText)
                    Case Is = "Loads_Defined"
                        Loads_Defined = CBool(x.InnerText)
                    Case Is = "Is_Calculated"
                        IsCalculated = CBool(x.InnerText)
                    Case Is = "Is_Selected"
                        Is_Selected = CBool(x.InnerText)
                    Case Is = "Member_index"
                        Member_Index = CInt(x.InnerText)
                    Case Is = "Is_Active"
                        Is_Active = CBool(x.InnerText)
                    Case Is = "Rotation"
                        Rotation = CDbl(x.InnerText)
                    ' The helper reads into this element's Frame_Res array, which the constructor
                    ' sized to the section count.
                    Case Is = "Frame_External_Resistance"
                        Dim fr As New MOD_Frame.Frame_External_Resistance
                        Call fr.Read_From_Xml(x, Frame_Res)
                    ' A negative count leaves the constructor's default sections in place.
                    Case Is = "Nsections"
                        ISTOP = CInt(x.InnerText)
                        ' Exit Select leaves only the first Select block; the load block below
                        ' still runs but matches nothing for this tag.
                        If ISTOP < 0 Then Exit Select
                        ReDim Sections(ISTOP)
                        ReDim Me.DetailSec(ISTOP)
                    ' The id attribute picks the slot, so ids must lie within 0..Nsections.
                    Case Is = "Concrete_Section"
                        itmS = CInt(x.Attributes("id").Value)
                        Sections(itmS) = New ConcreteSection(Me.Type)
                        Call Sections(itmS).ReadConcreteSectionXML(x, MyVER)
                        ' Built here so the element can be drawn even when no reinforcement child
                        ' follows; a following reinforcement child rebuilds it.
                        DetailSec(itmS) = New MOD_ConcreteDetailSection.ConcreteDetailedSection
                        Dim isbeam As Boolean = True
                        If Type = ELEMENT_COLUMN Then isbeam = False
                        Call DetailSec(itmS).SetFromConcreteSection(Sections(itmS), 0, True, False, False, itmS, isbeam, MyRCsolver.GeneralMode, Concrete, RebarSteel, MyI)
                    ' Reinforcement is read into the section stored under the same id, and the
                    ' detailed section is rebuilt so its bars reflect what was just read.
                    Case Is = "SectionReinforcement"
                        itmS = CInt(x.Attributes("id").Value)
                        Call ReadSectionRebarsXML(x, Sections(itmS))
                        DetailSec(itmS) = New MOD_ConcreteDetailSection.ConcreteDetailedSection
                        Dim isbeam As Boolean = True
                        If Type = ELEMENT_COLUMN Then isbeam = False
                        Call DetailSec(itmS).SetFromConcreteSection(Sections(itmS), 0, True, False, False, itmS, isbeam, MyRCsolver.GeneralMode, Concrete, RebarSteel, MyI)
                End Select
                ' A load tag that does not belong to the current Type's list is ignored here, as
                ' are the scalar tags passing through.
                Select Case Me.Type
                    Case Is = ELEMENT_BEAM
                        ' Beam slots are start 0, middle 1 and end 2, the same as the writer.
                        Select Case x.LocalName
                            'for beams they contain 3 elements
                            Case Is = "Start_point_maximum_moment_x"
                                Load_Max(0).Mxx = CDbl(x.InnerText)
                            Case Is = "Start_point_maximum_moment_y"
                                Load_Max(0).Myy = CDbl(x.InnerText)
                            Case Is = "Start_point_maximum_torsion_z"
                                Load_Max(0).Tzz = CDbl(x.InnerText)
                            Case Is = "Start_point_maximum_shear_x"
                                Load_Max(0).Vxx = CDbl(x.InnerText)
                            Case Is = "Start_point_maximum_shear_y"
                                Load_Max(0).Vyy = CDbl(x.InnerText)
                            Case Is = "Start_point_maximum_Axial"
                                Load_Max(0).N = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_moment_x"
                                Load_Min(0).Mxx = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_moment_y"
                                Load_Min(0).Myy = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_torsion_z"
                                Load_Min(0).Tzz = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_shear_x"
                                Load_Min(0).Vxx = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_shear_y"
                                Load_Min(0).Vyy = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_Axial"
                                Load_Min(0).N = CDbl(x.InnerText)
                            Case Is = "Middle_point_maximum_moment_x"
                                Load_Max(1).Mxx = CDbl(x.InnerText)
                            Case Is = "Middle_point_maximum_moment_y"
                                Load_Max(1).Myy = CDbl(x.InnerText)
                            Case Is = "Middle_point_maximum_torsion_z"
                                Load_Max(1).Tzz = CDbl(x.InnerText)
                            Case Is = "Middle_point_maximum_shear_x"
                                Load_Max(1).Vxx = CDbl(x.InnerText)
                            Case Is = "Middle_point_maximum_shear_y"
                                Load_Max(1).Vyy = CDbl(x.InnerText)
                            Case Is = "Middle_point_maximum_Axial"
                                Load_Max(1).N = CDbl(x.InnerText)
                            Case Is = "Middle_point_minimum_moment_x"
                                Load_Min(1).Mxx = CDbl(x.InnerText)
                            Case Is = "Middle_point_minimum_moment_y"
                                Load_Min(1).Myy = CDbl(x.InnerText)
                            Case Is = "Middle_point_minimum_torsion_z"
                                Load_Min(1).Tzz = CDbl(x.InnerText)
                            Case Is = "Middle_point_minimum_shear_x"
                                Load_Min(1).Vxx = CDbl(x.InnerText)
                            Case Is = "Middle_point_minimum_shear_y"
                                Load_Min(1).Vyy = CDbl(x.InnerText)
                            Case Is = "Middle_point_minimum_Axial"
                                Load_Min(1).N = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_moment_x"
                                Load_Max(2).Mxx = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_moment_y"
                                Load_Max(2).Myy = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_torsion_z"
                                Load_Max(2).Tzz = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_shear_x"
                                Load_Max(2).Vxx = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_shear_y"
                                Load_Max(2).Vyy = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_Axial"
                                Load_Max(2).N = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_moment_x"
                                Load_Min(2).Mxx = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_moment_y"
                                Load_Min(2).Myy = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_torsion_z"
                                Load_Min(2).Tzz = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_shear_x"
                                Load_Min(2).Vxx = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_shear_y"
                                Load_Min(2).Vyy = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_Axial"
                                Load_Min(2).N = CDbl(x.InnerText)
                        End Select
                    ' ELEMENT_COLUMN equals 1, the value the writer's column branch uses.
                    Case Is = ELEMENT_COLUMN
                        Select Case x.LocalName
                            'for columns there are only two elements at start and end (NOT at the mid)
                            Case Is = "Start_point_maximum_moment_x", "Start_point_maximum_moment_z"
                                Load_Max(1).Mxx = CDbl(x.InnerText)
                            Case Is = "Start_point_maximum_moment_y"
                                Load_Max(1).Myy = CDbl(x.InnerText)
                            Case Is = "Start_point_maximum_torsion_z"
                                Load_Max(1).Tzz = CDbl(x.InnerText)
                            Case Is = "Start_point_maximum_shear_x"
                                Load_Max(1).Vxx = CDbl(x.InnerText)
                            Case Is = "Start_point_maximum_shear_y"
                                Load_Max(1).Vyy = CDbl(x.InnerText)
                            Case Is = "Start_point_maximum_Axial"
                                Load_Max(1).N = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_moment_x", "Start_point_minimum_moment_z"
                                Load_Min(1).Mxx = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_moment_y"
                                Load_Min(1).Myy = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_torsion_z"
                                Load_Min(1).Tzz = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_shear_x"
                                Load_Min(1).Vxx = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_shear_y"
                                Load_Min(1).Vyy = CDbl(x.InnerText)
                            Case Is = "Start_point_minimum_Axial"
                                Load_Min(1).N = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_moment_x", "End_point_maximum_moment_z"
                                Load_Max(0).Mxx = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_moment_y"
                                Load_Max(0).Myy = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_torsion_z"
                                Load_Max(0).Tzz = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_shear_x"
                                Load_Max(0).Vxx = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_shear_y"
                                Load_Max(0).Vyy = CDbl(x.InnerText)
                            Case Is = "End_point_maximum_Axial"
                                Load_Max(0).N = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_moment_x", "End_point_minimum_moment_z"
                                Load_Min(0).Mxx = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_moment_y"
                                Load_Min(0).Myy = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_torsion_z"
                                Load_Min(0).Tzz = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_shear_x"
                                Load_Min(0).Vxx = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_shear_y"
                                Load_Min(0).Vyy = CDbl(x.InnerText)
                            Case Is = "End_point_minimum_Axial"
                                Load_Min(0).N = CDbl(x.InnerText)
                        End Select
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Rebuilds DetailSec from Sections: for each section it sets design strengths and material
        ''' indexes from the shared catalogue section MySEC(Sec_Index), builds the detailed section,
        ''' and when OptGenerateEnvelopes is set inclines it to the section's max load and generates
        ''' the M-N envelope and load ratios. It finishes by rebuilding LongBars, so earlier long
        ''' bars are replaced. Typ selects load slots as in ReturnCurrentPointLoad, and IsColumn
        ''' chooses the position code passed to each detailed section.
        ''' </summary>
        Public Sub Generate_DetailedSections(ByRef MySEC() As ConcreteSection, ByRef Typ As Integer, ByRef IsColumn As Boolean, ByRef OptReslice As Boolean, ByRef OptGenerateEnvelopes As Boolean, ByRef RCS As RCsolver, ByRef MyGeneralMode As Integer, ByRef CurrentConcreteCode As Integer, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyGeneralInfo As ProjectInformation)
            ' Sections must hold at least one entry, and MySEC must contain index Sec_Index.
            Dim n As Integer = Sections.GetUpperBound(0)
            ReDim DetailSec(n)
            Dim larg As New PointLoading
            Dim ast As Double
            Dim POS As Object
            Dim IsBeam As Boolean = True
            ' kt is computed once for the current design code and reused for every section's Fcd.
            Dim kt As Double = RCS.Return_kt(MyGeneralInfo, ConcreteCodes(CurrentConcreteCode))
            If IsColumn Then IsBeam = False
            Dim i As Integer
            ' Every section gets a new detailed section, so results of an earlier run are
            ' discarded.
            For i = 0 To n
                DetailSec(i) = New MOD_ConcreteDetailSection.ConcreteDetailedSection
                ' With Typ 0 this returns Load_Max(i); with Typ 2 it returns Load_Max(i) for slots
                ' 0 and 1; any other combination gives Nothing.
                larg = ReturnCurrentPointLoad(i, Typ, RCS)
                Select Case i
                    Case Is = 2
                        ast = As_required_End
                    Case Is < 2
                        ast = As_required_start
                End Select
                ' Position code for SetFromConcreteSection: beams use 2 for start and end and 1
                ' for the middle; columns use 2 for both of their sections, and a third column
                ' section would get 0.
                POS = 0
                If IsColumn = False Then
                    Select Case i
                        Case Is = 0, 2
                            POS = 2
                        Case Is = 1
                            POS = 1
                    End Select
                Else
                    Select Case i
                        Case Is < 2
                            POS = 2
                    End Select
                End If
                'Setting fcd and fyd from required Ast
                Sections(i).Fcd = RCS.Return_Fcd(MySEC(Me.Sec_Index).Fc, ConcreteCodes(CurrentConcreteCode).gConc, ConcreteCodes(CurrentConcreteCode).acc, kt)
                ' Together with Fcd set just before it, Fyd comes from the MySEC(Sec_Index)
                ' strengths and the partial factors of the current code, so every section uses the
                ' catalogue section's materials even if its own Fc and Fy differ.
                Sections(i).Fyd = RCS.Return_Fyd(ConcreteCodes(CurrentConcreteCode), MySEC(Me.Sec_Index).Fy, ConcreteCodes(CurrentConcreteCode).gSteel, MyGeneralInfo)

                ' The section also takes the catalogue's material indexes and type, so
                ' SetFromConcreteSection works from the shared definition.
                Sections(i).ConcMatIndex = MySEC(Me.Sec_Index).ConcMatIndex
                Sections(i).RebarMatIndex = MySEC(Me.Sec_Index).RebarMatIndex
                Sections(i).Type = MySEC(Me.Sec_Index).Type
                ' Without envelopes the section stays at inclination 0 for SetFromConcreteSection.
                If OptGenerateEnvelopes = True Then
                    DetailSec(i).Incline = DetailSec(i).SetInclinationFromLoad(larg, Typ)
                Else
                    DetailSec(i).Incline = 0
                End If
                ' Strengths and type are set before this call so the detailed section is built
                ' from the updated values.
                DetailSec(i).SetFromConcreteSection(Sections(i), DetailSec(i).Incline, True, OptReslice, True, POS, IsBeam, MyRCsolver.GeneralMode, MCONC, MREB, MyGeneralInfo)
                ' The material factor is fetched on each pass; its arguments do not depend on the
                ' section.
                Dim MatSteelPHI As Double = GFRP_DesignCode.Return_PHI_MAT(True, True)
                If OptGenerateEnvelopes = True Then
                    ' Envelope generation must follow SetFromConcreteSection, and the ratio step
                    ' must follow the envelope; it receives this element and slot i.
                    DetailSec(i).GenerateEnvelope(MREB, MCONC, Sections(i), ConcreteCodes(CurrentConcreteCode), MatSteelPHI, MyGeneralInfo, False, False, 0)
                    DetailSec(i).GenerateLoadsAndEnvelopeRatiosFromElement(Me, i, MyGeneralMode)
                End If
            Next
            ' Long bars come from the DetailSec just built, so this must stay the last step.
            DetermineLongBarForAllSections()
        End Sub
        ''' <summary>
        ''' Same as Generate_DetailedSections except that strengths come from each section's own Fc
        ''' and Fy, every section's Type is set to Typ, and position 0 is passed for every detailed
        ''' section. POS is 0 for beams and 2 for columns and serves as the type selector for both
        ''' the load lookup and the inclination.
        ''' </summary>
        Public Sub Generate_DetailedSectionsSimple(ByRef Typ As Integer, ByRef IsColumn As Boolean, ByRef OptReslice As Boolean, ByRef OptGenerateEnvelopes As Boolean, ByRef RCS As RCsolver, ByRef MyGeneralMode As Integer, ByRef CurrentConcreteCode As Integer, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyGeneralInfo As ProjectInformation)
            Dim n As Integer = Sections.GetUpperBound(0)
            ReDim DetailSec(n)
            Dim larg As New PointLoading
            Dim POS As Integer
            Dim IsBeam As Boolean = True
            Dim kt As Double = RCS.Return_kt(MyGeneralInfo, ConcreteCodes(CurrentConcreteCode))
            POS = 0
            ' Columns pass 2 as that selector; beams keep 0.
            If IsColumn = True Then
                IsBeam = False
                POS = 2
            End If
            Dim i As Integer
            For i = 0 To n
                DetailSec(i) = New MOD_ConcreteDetailSection.ConcreteDetailedSection
                ' POS goes in as the type argument, so beams (0) read Load_Max(i) for all three
                ' slots and columns (2) read slots 0 and 1.
                larg = ReturnCurrentPointLoad(i, POS, RCS)
                'Setting fcd and fyd from required Ast
                Sections(i).Fcd = RCS.Return_Fcd(Sections(i).Fc, ConcreteCodes(CurrentConcreteCode).gConc, ConcreteCodes(CurrentConcreteCode).acc, kt)
                Sections(i).Fyd = RCS.Return_Fyd(ConcreteCodes(CurrentConcreteCode), Sections(i).Fy, ConcreteCodes(CurrentConcreteCode).gSteel, MyGeneralInfo)
                ' Every section is given the caller's Typ, unlike the catalogue-driven variant.
                Sections(i).Type = Typ
                If OptGenerateEnvelopes = True Then
                    DetailSec(i).Incline = DetailSec(i).SetInclinationFromLoad(larg, POS)
                Else
                    DetailSec(i).Incline = 0
                End If
                ' Position 0 is passed for every section in this variant.
                DetailSec(i).SetFromConcreteSection(Sections(i), DetailSec(i).Incline, True, OptReslice, True, 0, IsBeam, MyRCsolver.GeneralMode, MCONC, MREB, MyGeneralInfo)
                If OptGenerateEnvelopes = True Then
                    Dim MatSteelPHI As Double = GFRP_DesignCode.Return_PHI_MAT(True, True)
                    DetailSec(i).GenerateEnvelope(MREB, MCONC, Sections(i), ConcreteCodes(CurrentConcreteCode), MatSteelPHI, MyGeneralInfo, False, False, 0)
                    DetailSec(i).GenerateLoadsAndEnvelopeRatiosFromElement(Me, i, MyGeneralMode)
                End If
            Next
            ' As in the other variant, long bars are rebuilt from the new detailed sections.
            DetermineLongBarForAllSections()
        End Sub
        ''' <summary>
        ''' Returns the max load record at slot POS as a reference, so changes made through the
        ''' result change the element. Typ 0 accepts POS 0 to 2 and Typ 2 accepts POS 0 and 1; any
        ''' other Typ or POS returns Nothing, and Load_Min is never returned.
        ''' </summary>
        Public Function ReturnCurrentPointLoad(ByRef POS As Integer, ByRef Typ As Integer, ByRef RCS As RCsolver) As PointLoading
            Select Case Typ
                Case Is = 0
                    Select Case POS
                        Case Is = 0
                            Return Load_Max(POS)
                        Case Is = 1
                            Return Load_Max(POS)
                        Case Is = 2
                            Return Load_Max(POS)
                    End Select
                Case Is = 2
                    Select Case POS
                        Case Is = 1
                            Return Load_Max(POS)
                        Case Is = 0
                            Return Load_Max(POS)
                    End Select
            End Select
            Return Nothing
        End Function
        ''' <summary>
        ''' Writes an auto-designed bar layout into SC when ReturnRequiredBars finds one. Non-type-4
        ''' sections get the same bar on all four faces, nRtop bars in the top and bottom sets and
        ''' nRside in each side set; type 4 puts all nRtop bars in the top set and empties the
        ''' others. With no solution SC is left unchanged.
        ''' </summary>
        Public Sub SetBarsFromAutoDesign(ByRef IsColumn As Boolean, ByRef Ast As Double, ByRef SC As ConcreteSection, ByRef RCS As RCsolver, ByRef MyI As ProjectInformation)
            Dim nRtop As Integer
            Dim nRside As Integer
            Dim SolutionFound As Boolean
            ' Only bars whose Standard equals 2 are candidates.
            Dim R As Rebar = ReturnRequiredBars(IsColumn, Ast, SC, Rebars, 2, SolutionFound, nRtop, nRside, RCS, MyI)
            If SolutionFound = True Then
                If SC.Type <> 4 Then
                    ' Every path that reports a solution for these sections sets nRtop to 2 or
                    ' more, so the update runs whenever a solution is found.
                    If nRtop >= 0 Then
                        SC.RStop(0).N = nRtop
                        SC.RSbot(0).N = nRtop
                        SC.RSleft(0).N = nRside
                        SC.RSright(0).N = nRside
                        SC.RStop(0).R = R
                        SC.RSbot(0).R = R
                        SC.RSleft(0).R = R
                        SC.RSright(0).R = R
                    End If
                Else
                    ' Type 4 keeps its single bar set in RStop; the other three sets are emptied.
                    SC.RStop(0).R = R
                    SC.RStop(0).N = nRtop
                    SC.RSbot(0).N = 0
                    SC.RSleft(0).N = 0
                    SC.RSright(0).N = 0
                End If
            End If
        End Sub
        ''' <summary>
        ''' Sets nRtop to 4 and nRside to 0 before dispatching, so a path that does not change them
        ''' returns those values. The minimum diameter is the existing top bar of the element's
        ''' first section, and the candidate search starts from that floor. The bar is returned only
        ''' when the helper reports a solution.
        ''' </summary>
        Public Function ReturnRequiredBars(ByRef IsColumn As Boolean, ByRef Ast As Double, ByRef SC As ConcreteSection, ByRef RB() As Rebar, ByRef Standrd As Integer, ByRef SolutionFound As Boolean, ByRef nRtop As Integer, ByRef nRside As Integer, ByRef RCS As RCsolver, ByRef MyI As ProjectInformation) As Rebar
            nRtop = 4
            nRside = 0
            Dim MyR As Rebar
            ' Clear spacing between bars must be at least four bar diameters in the distributed
            ' layout.
            Dim SPmin As Double = 4   'Minimum spacing in number of diammeters
            Dim MinBarDiam As Double = 1.2
            ' The 1.2 initial value is replaced straight away by the first section's top bar
            ' diameter.
            MinBarDiam = Sections(0).RStop(0).R.D
            Dim foundSol As Boolean
            Dim U As Rebar
            U = New Rebar
            ' Type 0 sections under codes 0 and 2 follow Column_Reinf_Type, while code 1 always
            ' uses distributed bars. Type 4 recounts bars and may change the bar. Any other type finds no solution
            ' and leaves MyR unassigned.
            Select Case SC.Type
                ' RCS.Code_Selected picks the design code; codes 0 and 2 share the same branches,
                ' and a code outside 0..2 finds no solution.
                Case Is = 0
                    Select Case RCS.Code_Selected
                        Case Is = 2
                            Select Case Column_Reinf_Type
                                Case Is = Reinf_Type_Corner
                                    U = ReturnRequiredBars_RectCorner(Ast, RB, Standrd, MinBarDiam, foundSol)
                                    nRtop = 2  'Always two bars on each leg
                                    nRside = 0
                                Case Is = Reinf_Type_Continuous
                                    U = ReturnRequiredBars_RectDistributed(Ast, SC, RB, Standrd, MinBarDiam, foundSol, SPmin, nRtop, nRside, RCS, MyI)
                            End Select
                        Case Is = 0
                            Select Case Column_Reinf_Type
                                Case Is = Reinf_Type_Corner
                                    U = ReturnRequiredBars_RectCorner(Ast, RB, Standrd, MinBarDiam, foundSol)
                                    nRtop = 2
                                    nRside = 0
                                Case Is = Reinf_Type_Continuous
                                    U = ReturnRequiredBars_RectDistributed(Ast, SC, RB, Standrd, MinBarDiam, foundSol, SPmin, nRtop, nRside, RCS, MyI)
                            End Select
                        Case Is = 1
                            U = ReturnRequiredBars_RectDistributed(Ast, SC, RB, Standrd, MinBarDiam, foundSol, SPmin, nRtop, nRside, RCS, MyI)
                    End Select
                ' For type 4 the section's current top bar is the starting candidate; the helper
                ' may swap it and returns the bar count.
                Case Is = 4
                    U = SC.RStop(0).R
                    nRtop = ReturnRequiredBars_NumberCircular(Ast, U, RB, Standrd, MinBarDiam, foundSol)
            End Select
            ' The flag mirrors what the chosen helper found; for a section type other than 0 or 4,
            ' foundSol stays False.
            SolutionFound = foundSol
            If foundSol = True Then
                MyR = U
            End If
            Return MyR
        End Function
        ''' <summary>
        ''' Picks, among bars of the given standard that are at least MinDiameter, the one whose
        ''' four-bar total area is the smallest that still reaches Ast. For Ast = 8 and bar areas
        ''' 1.13, 2.01 and 3.14 the totals are 4.52, 8.04 and 12.56, so the 2.01 bar is chosen. Ties
        ''' keep the first bar found; with no qualifying bar SolutionFound is False.
        ''' </summary>
        Public Function ReturnRequiredBars_RectCorner(ByRef Ast As Double, ByRef RB() As Rebar, ByRef Standrd As Integer, ByRef MinDiameter As Double, ByRef SolutionFound As Boolean) As Rebar
            Dim MyR As Rebar
            Dim foundSol As Boolean
            foundSol = False
            ' 1.0E+07 is a sentinel larger than any realistic total area, so the first qualifying
            ' bar replaces it.
            Dim minAsTot As Double = 1.0E+07
            Dim AsTot As Double
            Dim nR As Integer = RB.GetUpperBound(0)
            Dim j As Integer
            ' Only bars of the requested standard are considered; the diameter floor is checked
            ' with the area test.
            For j = 0 To nR
                If RB(j).Standard = Standrd Then
                    AsTot = RB(j).Ast * 4 'corner reinforcments -two bars in each leg with same diameter
                    If AsTot >= Ast And RB(j).D >= MinDiameter Then
                        foundSol = True
                        If AsTot < minAsTot Then
                            minAsTot = AsTot
                            MyR = RB(j)
                        End If
                    End If
                End If
            Next j
            SolutionFound = foundSol
            Return MyR
        End Function
        ''' <summary>
        ''' Searches bars of the given standard and minimum diameter for the lightest rectangular
        ''' layout: nt bars on each of top and bottom and nb intermediate bars on each side, 2(nt +
        ''' nb) in total. For each bar it derives a total count from Ast, raises it to a minimum set
        ''' by stirrup legs and code, spreads it along the perimeter to get nt and nb, and rejects
        ''' the bar if the count does not fit, the area falls short, or the clear spacing is below
        ''' MinSP diameters. The accepted bar with the smallest area wins; if none passes,
        ''' SolutionFound is False and nRtop, nRside keep the caller's values.
        ''' </summary>
        Public Function ReturnRequiredBars_RectDistributed(ByRef Ast As Double, ByRef SC As ConcreteSection, ByRef RB() As Rebar, ByRef Standrd As Integer, ByRef MinDiameter As Double, ByRef SolutionFound As Boolean, ByRef MinSP As Double, ByRef nRtop As Integer, ByRef nRside As Integer, ByRef RCS As RCsolver, ByRef MyI As ProjectInformation) As Rebar
            Dim j As Integer
            Dim Nb As Integer
            Dim Nt As Integer
            Dim nCe As Integer
            Dim Ntot As Double
            Dim MyR As New Rebar
            Dim foundSol As Boolean
            foundSol = False
            Dim minAsTot As Double = 1.0E+07
            Dim AsTot As Double
            Dim AsPerLength As Double
            Dim n As Integer
            Dim MaxSpacing As Double = 10
            Dim MinNumberOfSides As Integer = 3
            Dim nR As Integer = RB.GetUpperBound(0)
            For j = 0 To nR
                If RB(j).Standard = Standrd And RB(j).D >= MinDiameter Then
                    'Required number of bars on each side
                    Ntot = Ast / RB(j).Ast
                    ' Ntot is the raw count Ast / bar area, rounded up here: 3.2 becomes 4 while
                    ' 4.0 stays 4.
                    nCe = Int(Ntot)
                    If Ntot > nCe Then nCe = nCe + 1
                    ' Minimum totals by stirrup legs: 2 legs need 4 bars (8 under code 1), 3 legs
                    ' need 8 and 4 legs need 12; other leg counts set no minimum.
                    Select Case SC.N_stirrup_legs
                        Case Is = 2
                            If RCS.Code_Selected = 1 Then
                                nCe = Math.Max(nCe, 8)
                            Else
                                nCe = Math.Max(nCe, 4)
                            End If
                        Case Is = 3
                            nCe = Math.Max(nCe, 8)
                        Case Is = 4
                            nCe = Math.Max(nCe, 12)
                    End Select
                    ' The count is rounded down to an even number so it splits between opposite
                    ' faces: 5 becomes 4 and 9 becomes 8; the later area check still rejects the
                    ' bar if that leaves too little steel.
                    nCe = Int(nCe / 2) * 2
                    ' AsTot here is the area of the even count; it is replaced once the layout is
                    ' worked out.
                    AsTot = nCe * RB(j).Ast
                    ' Steel area per unit of perimeter: the total over twice (H + Tw), converted
                    ' by ConvDC, less eight cover thicknesses.
                    AsPerLength = AsTot / (2 * ((SC.H + SC.Tw) / MyI.ConvDC) - 8 * SC.RStop(0).C)
                    ' Bars needed along the top face: area per length times the face width inside
                    ' the covers, divided by one bar's area, then rounded up.
                    Ntot = AsPerLength * (SC.Tw / MyI.ConvDC - 2 * SC.RStop(0).C) / RB(j).Ast
                    nt = Int(Ntot)
                    If Ntot > nt Then nt = nt + 1
                    ' At least 3 bars per face under code 1 and 2 otherwise, so the spacing
                    ' division below always has at least one gap; 3 and 4 stirrup legs raise the
                    ' floor to 3 and 4.
                    If RCS.Code_Selected = 1 Then
                        nt = Math.Max(nt, MinNumberOfSides)
                    Else
                        nt = Math.Max(nt, 2)
                    End If
                    If SC.N_stirrup_legs = 3 Then nt = Math.Max(nt, 3)
                    If SC.N_stirrup_legs = 4 Then nt = Math.Max(nt, 4)
                    ' Same reckoning along the side height; the two corner bars already in the top
                    ' and bottom rows are then taken off.
                    Ntot = AsPerLength * (SC.H / MyI.ConvDC - 2 * SC.RStop(0).C) / RB(j).Ast
                    nb = Int(Ntot)
                    If Ntot > nb Then nb = nb + 1
                    ' nb may go negative here, for example when the side needs only one bar, and
                    ' is floored at 0 next.
                    nb = nb - 2     '2 Bars each at the effective area of Top and bottom plate
                    nb = Math.Max(nb, 0)
                    ' Side bars are raised so faces and sides together hold at least the even
                    ' total: with nCe = 12 and nt = 3 each side needs at least 3.
                    nb = Math.Max(nb, (nCe - 2 * nt) / 2)
                    ' Under code 1 each side carries at least one bar, or two when the section has
                    ' four stirrup legs.
                    If RCS.Code_Selected = 1 Then
                        nb = Math.Max(nb, MinNumberOfSides - 2)
                        If SC.N_stirrup_legs = 4 Then nb = Math.Max(nb, MinNumberOfSides - 1)
                    End If
                    ' A bar whose layout holds fewer bars than nCe is skipped.
                    If nCe > 2 * nb + 2 * nt Then GoTo L99
                    'Check Area
                    AsTot = RB(j).Ast * 2 * (nb + nt)
                    ' The area the layout actually provides must reach Ast.
                    If AsTot < Ast Then GoTo L99
                    'Check Min Spacing Top/bottom
                    Dim SPM As Double
                    ' Clear width between the covers on the top face in bar-diameter units via
                    ' ConvDX, then divided into nt - 1 gaps.
                    SPM = (SC.Tw - 2 * SC.RStop(0).C * MyI.ConvDC) / MyI.ConvDX
                    SPM = SPM / (nt - 1)
                    If SPM < MinSP * RB(j).D Then GoTo L99
                    'Check Min Spacing Left/Right
                    SPM = (SC.H - 2 * SC.RStop(0).C * MyI.ConvDC) / MyI.ConvDX
                    ' A side has nb + 1 gaps between its end bars, so nb = 2 gives three gaps.
                    SPM = SPM / (nb + 1)
                    If SPM < MinSP * RB(j).D Then GoTo L99
                    'After all checks
                    If AsTot < minAsTot Then
                        ' The first accepted bar beats the 1.0E+07 sentinel; later ones replace it
                        ' only with a strictly smaller area.
                        minAsTot = AsTot
                        foundSol = True
                        MyR = RB(j)
                        nRside = nb
                        nRtop = nt
                    End If
                End If
' Rejected bars jump here to move on to the next candidate.
L99:
            Next j
            ' nRside and nRtop were set only for the winning bar, so they describe MyR.
            SolutionFound = foundSol
            Return MyR
        End Function
        ''' <summary>
        ''' Returns how many bars of R reach Ast in a type 4 section, possibly changing R through
        ''' the ByRef argument; six bars is the floor. A bar thinner than MinDiameter is first
        ''' replaced by the thinnest bar of the standard that is thicker than MinDiameter.
        ''' SolutionFound is set True whatever the outcome.
        ''' </summary>
        Public Function ReturnRequiredBars_NumberCircular(ByRef Ast As Double, ByRef R As Rebar, ByRef RB() As Rebar, ByRef Standrd As Integer, ByRef MinDiameter As Double, ByRef SolutionFound As Boolean) As Integer
            Dim foundSol As Boolean
            foundSol = False
            Dim minAsTot As Double = 1.0E+07
            Dim AsTot As Double
            Dim Ncir As Integer
            Dim j As Integer
            Dim n As Integer
            Dim MaxBarDiameter As Double = 1.0E+06
            'select Main bar with added lintel rebars
            If R.D < MinDiameter Then
                ' Each accepted bar lowers the cap, so the scan ends on the thinnest bar above
                ' MinDiameter.
                Dim nR As Integer = RB.GetUpperBound(0)
                For j = 0 To nR
                    If RB(j).Standard = Standrd Then
                        If RB(j).D > MinDiameter And RB(j).D < MaxBarDiameter Then
                            R = RB(j)
                            MaxBarDiameter = RB(j).D
                        End If
                    End If
                Next j
            End If
            ' The Double quotient is rounded on assignment to Integer, so 10 / 3 gives 3 and 10 /
            ' 4 = 2.5 gives 2 by banker's rounding; the next check, comparing at three decimals so
            ' tiny floating-point excess adds nothing, then adds one bar when the count falls
            ' short, giving 4 and 3. When Ast is not positive the count stays 0.
            If Ast > 0 Then Ncir = Ast / R.Ast
            'if the division results in rounded number smaller than Ast then add +1 to Ncir
            If Math.Round(Ncir * R.Ast, 3) < Math.Round(Ast, 3) Then Ncir = Ncir + 1
            SolutionFound = True
            ' Six bars is the floor: a computed count of 3 becomes 6.
            Ncir = Math.Max(Ncir, 6)
            ' At exactly six the count is fixed, so a thinner bar is sought: any bar of the
            ' standard thicker than MinDiameter and thinner than the current one whose six-bar
            ' area still reaches Ast replaces it, and the cap drops to its diameter so later
            ' candidates must be thinner still.
            If Ncir = 6 Then
                MaxBarDiameter = R.D
                Dim varBarDiameter As Double
                For j = 0 To RB.GetUpperBound(0)
                    If RB(j).Standard = Standrd Then
                        If RB(j).D > MinDiameter And RB(j).D < MaxBarDiameter Then
                            varBarDiameter = Ncir * RB(j).Ast
                            ' varBarDiameter holds the six-bar area of the candidate, despite its
                            ' name.
                            If varBarDiameter >= Ast Then
                                R = RB(j)
                                MaxBarDiameter = RB(j).D
                            End If
                        End If
                    End If
                Next j
            End If
            ' R may have changed through ByRef; the caller reads it back as the bar to use.
            Return Ncir
        End Function

        ''' <summary>
        ''' Adds the interaction envelope of section Indx as a 2-pixel line without markers,
        ''' coloured black, red or blue for sections 0, 1 and 2, and if asked the section's load
        ''' points as crosses and a section sketch. The legend comes from GetSectionPositionString.
        ''' Any exception, such as a missing DetailSec, abandons the rest silently, so the picker
        ''' may hold only part of the graph.
        ''' </summary>
        Public Sub GenerateCorrelationGraph(ByRef C As correlationControl.CorrelationValuePicker, ByRef Indx As Integer, ByRef AddLoadsB As Boolean, ByRef AddImg As Boolean)
            Dim Legen As String
            Dim Color As Drawing.Color
            Dim curve As correlationControl.GraphCurve
            Dim myLoadCurve As correlationControl.GraphCurve
            Try
                Legen = GetSectionPositionString(Indx, Type)
                ' Indexes beyond 2 leave Color at its default value.
                Select Case Indx
                    Case Is = 0
                        Color = Drawing.Color.Black
                    Case Is = 1
                        Color = Drawing.Color.Red
                    Case Is = 2
                        Color = Drawing.Color.Blue
                End Select
                ' Moment values go on X and axial force on Y, matching the axis titles set by
                ' GenerateEnvelopeGraphsBasedOnProblemType.
                curve = New correlationControl.GraphCurve(Legen, Color,
                                                             DetailSec(Indx).Menv,
                                                             DetailSec(Indx).Nenv)
                curve.Symbol = ZedGraph.SymbolType.None
                curve.Width = 2
                C.addCurve(curve)
                'Plotting point
                If AddLoadsB Then
                    ' Load points are plotted only when the detailed section has them.
                    If DetailSec(Indx).Mload IsNot Nothing Then
                        myLoadCurve = New correlationControl.GraphCurve("Load combination", Drawing.Color.Black,
                                             DetailSec(Indx).Mload, DetailSec(Indx).Nload)
                        myLoadCurve.Symbol = ZedGraph.SymbolType.XCross
                        C.addCurve(myLoadCurve)
                        ' The joining line is hidden after the curve is added, leaving only the
                        ' crosses.
                        myLoadCurve.myCurve.Line.IsVisible = False
                    End If
                End If
                ' The image routine clears the pane's object list, so it removes any earlier
                ' overlay such as the N-axis line.
                If AddImg = True Then
                    AddNaxisImgToCorrelationControl(C, Indx)
                End If

            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Draws a short red line near the top-right corner of the current axes in the direction of
        ''' the section's Incline. It is centred one tenth of each axis range in from the maxima and
        ''' reaches half a tenth of the range each way: for an X range 0..100, a Y range 0..50 and
        ''' inclination 0 it runs from (85, 45) to (95, 45).
        ''' </summary>
        Public Sub AddNAxisToObjCorrelation(ByRef C As correlationControl.CorrelationValuePicker, ByRef indx As Integer)
            Dim oldXmax As Double
            Dim oldYmax As Double
            Dim oldXmin As Double
            Dim oldYmin As Double
            Dim Xend As Double
            Dim Yend As Double
            Dim Xstart As Double
            Dim Ystart As Double
            oldXmax = C.GraphControl.GraphPane.XAxis.Scale.Max
            oldYmax = C.GraphControl.GraphPane.YAxis.Scale.Max
            oldXmin = C.GraphControl.GraphPane.XAxis.Scale.Min
            oldYmin = C.GraphControl.GraphPane.YAxis.Scale.Min
            ' One tenth of each axis span sets both the offset from the corner and the line
            ' length.
            Dim dx As Double = (oldXmax - oldXmin) / 10
            Dim dy As Double = (oldYmax - oldYmin) / 10
            Dim x0 As Double = oldXmax - dx
            Dim y0 As Double = oldYmax - dy
            Xend = x0 + 0.5 * dx * Math.Cos(DetailSec(indx).Incline)
            Yend = y0 + 0.5 * dy * Math.Sin(DetailSec(indx).Incline)
            Xstart = x0 - 0.5 * dx * Math.Cos(DetailSec(indx).Incline)
            Ystart = y0 - 0.5 * dy * Math.Sin(DetailSec(indx).Incline)
            Dim line As New ZedGraph.LineObj(Drawing.Color.Red, Xstart, Ystart, Xend, Yend)
            C.GraphControl.GraphPane.GraphObjList.Add(line)
        End Sub

        ''' <summary>
        ''' Renders detailed section indx into a 200 by 200 bitmap and pins it at the top right of
        ''' the graph pane, unscaled by the axes. A fresh default ProjectInformation supplies the
        ''' units for the sketch, not the project's own. The pane's object list is cleared first, so
        ''' the image becomes its only overlay.
        ''' </summary>
        Public Sub AddNaxisImgToCorrelationControl(ByRef C As correlationControl.CorrelationValuePicker, ByRef indx As Integer)
            Dim PP As New Drawing.RectangleF(0.7, 0.0, 0.35, 0.35)  'positioning
            Dim bmp As New Drawing.Bitmap(200, 200)
            Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
            Dim myPath As New Drawing2D.GraphicsPath
            Dim MyI As New ProjectInformation
            Dim SCL As Double = DetailSec(indx).SetDrawScale(0, 0, 200, 200, MyI)
            C.GraphControl.GraphPane.GraphObjList.Clear()
            ' The graphics object and path are disposed after drawing; the bitmap is kept because
            ' the image object goes on showing it.
            Call DetailSec(indx).Draw(g, False, False, SCL, 0, 0, MyI, myPath, 0, True, True)
            g.Dispose()
            myPath.Dispose()
            Dim img As New ZedGraph.ImageObj(bmp, PP, ZedGraph.CoordType.PaneFraction, ZedGraph.AlignH.Right, ZedGraph.AlignV.Top)
            img.IsScaled = False
            C.GraphControl.GraphPane.GraphObjList.Add(img)
        End Sub
        ''' <summary>
        ''' Builds the legend label of section indx from lstr entries: 62 for a section, 63 for the
        ''' middle and 64 for the end, with 65 and 66 taking the place of 62 and 64 for columns.
        ''' Index 1 of a three-section element is the middle; index 1 of a two-section element and
        ''' the last index of any element are the end; index 1 of a longer element becomes "Section
        ''' 2"; other indexes keep the section label. A beam's 0, 1, 2 give 62, 63, 64 and a
        ''' column's 0, 1 give 65, 66.
        ''' </summary>
        Public Function GetSectionPositionString(ByRef indx As Integer, ByRef Ptype As Integer) As String
            Dim MyS As String
            Dim myID As Integer
            myID = 62   'section
            MyS = lstr(myID)
            If Ptype = ELEMENT_COLUMN Then
                myID = 65
                MyS = lstr(myID)
            End If
            Select Case indx
                Case Is = 1
                    ' Select Case stops at its first match, so index 1 never reaches the
                    ' upper-bound case below, even when it is the last section.
                    If indx < Me.Sections.GetUpperBound(0) Then
                        If Me.Sections.GetUpperBound(0) = 2 Then
                            myID = 63  'middle
                            MyS = lstr(myID)
                        Else
                            MyS = "Section " & CStr(indx + 1)
                        End If
                    Else
                        myID = 64   'end
                        MyS = lstr(myID)
                        If Ptype = ELEMENT_COLUMN Then
                            myID = 66
                            MyS = lstr(myID)
                        End If
                    End If
                Case Is = Me.Sections.GetUpperBound(0)
                    myID = 64
                    MyS = lstr(myID)
                    If Ptype = ELEMENT_COLUMN Then
                        myID = 66
                        MyS = lstr(myID)
                    End If
            End Select
            Return MyS
        End Function

        ''' <summary>
        ''' Collects the non-zero max and min loads of every slot into parallel arrays of moment,
        ''' axial force, description and position; all four come back Nothing when every load is
        ''' zero. Moments are resultant magnitudes, so beam start and end moments come out negative
        ''' or zero and the middle positive; columns keep them positive and report slot 1 as
        ''' position 0 (start) and slot 0 as position 1 (end). Any other Type gives all Nothing.
        ''' </summary>
        Public Sub GenerateLoadMomentAxialArrays(ByRef M() As Double, ByRef N() As Double, ByRef DES() As String, ByRef Indx() As Integer)
            M = Nothing
            N = Nothing
            DES = Nothing
            Indx = Nothing
            Dim DES1 As String
            Dim SEC_POS As Integer
            ' Type 1 is the column kind, written as a literal here.
            Select Case Type
                Case Is = ELEMENT_BEAM
                    Call AddLoadIfApplicable(Load_Max(0), M, N, DES, "Start load max", Indx, 0, -1)
                    Call AddLoadIfApplicable(Load_Min(0), M, N, DES, "Start load min", Indx, 0, -1)
                    Call AddLoadIfApplicable(Load_Max(1), M, N, DES, "Middle load max", Indx, 1, 1)
                    Call AddLoadIfApplicable(Load_Min(1), M, N, DES, "Middle load min", Indx, 1, 1)
                    Call AddLoadIfApplicable(Load_Max(2), M, N, DES, "End load max", Indx, 2, -1)
                    Call AddLoadIfApplicable(Load_Min(2), M, N, DES, "End load min", Indx, 2, -1)
                Case Is = 1
                    Call AddLoadIfApplicable(Load_Max(1), M, N, DES, "Start load max", Indx, 0, 1)
                    Call AddLoadIfApplicable(Load_Min(1), M, N, DES, "Start load min", Indx, 0, 1)
                    Call AddLoadIfApplicable(Load_Max(0), M, N, DES, "End load max", Indx, 1, 1)
                    Call AddLoadIfApplicable(Load_Min(0), M, N, DES, "End load min", Indx, 1, 1)
            End Select
        End Sub
        ''' <summary>
        ''' Same output as the overload above but for one position only, or, in general mode 2, for
        ''' every entry of Load_Envelope. In mode 2 M and N take Mxx and N directly with their
        ''' signs, zero entries included, and DES and Indx stay Nothing; an empty or Nothing
        ''' Load_Envelope leaves all four Nothing.
        ''' </summary>
        Public Sub GenerateLoadMomentAxialArrays(ByRef M() As Double, ByRef N() As Double, ByRef DES() As String, ByRef Indx() As Integer, ByVal POS As Integer, ByRef MyGeneralMode As Integer)
            Dim DES1 As String
            Dim SEC_POS As Integer
            M = Nothing
            N = Nothing
            DES = Nothing
            Indx = Nothing
            ' The general mode comes from the caller, not from the element.
            If MyGeneralMode = 2 Then
                If Not Load_Envelope Is Nothing Then
                    Dim M1 As Integer = Load_Envelope.GetUpperBound(0)
                    If M1 >= 0 Then
                        ReDim Preserve M(M1)
                        ReDim Preserve N(M1)
                        Dim i As Integer
                        For i = 0 To M1
                            M(i) = Load_Envelope(i).Mxx
                            N(i) = Load_Envelope(i).N
                        Next i
                    End If
                End If
            Else
                Select Case Type
                    Case Is = ELEMENT_BEAM
                        Select Case POS
                            Case Is = 0
                                Call AddLoadIfApplicable(Load_Max(0), M, N, DES, "Start load max", Indx, 0, -1)
                                Call AddLoadIfApplicable(Load_Min(0), M, N, DES, "Start load min", Indx, 0, -1)
                            Case Is = 1
                                Call AddLoadIfApplicable(Load_Max(1), M, N, DES, "Middle load max", Indx, 1, 1)
                                Call AddLoadIfApplicable(Load_Min(1), M, N, DES, "Middle load min", Indx, 1, 1)
                            Case Is = 2
                                Call AddLoadIfApplicable(Load_Max(2), M, N, DES, "End load max", Indx, 2, -1)
                                Call AddLoadIfApplicable(Load_Min(2), M, N, DES, "End load min", Indx, 2, -1)
                        End Select
                    Case Is = 1
                        Select Case POS
                            Case Is = 0
                                Call AddLoadIfApplicable(Load_Max(1), M, N, DES, "Start load max", Indx, 0, 1)
                                Call AddLoadIfApplicable(Load_Min(1), M, N, DES, "Start load min", Indx, 0, 1)
                            Case Is = 1
                                Call AddLoadIfApplicable(Load_Max(0), M, N, DES, "End load max", Indx, 1, 1)
                                Call AddLoadIfApplicable(Load_Min(0), M, N, DES, "End load min", Indx, 1, 1)
                        End Select
                End Select
            End If

        End Sub
        ''' <summary>
        ''' Appends one load to the parallel arrays when its resultant moment or axial force is
        ''' non-zero. The stored moment is the resultant magnitude times LOADSIGN: Mxx = 3 and Myy =
        ''' 4 at a beam start give 5 * -1 = -5. The new length is taken from M, so the four arrays
        ''' must arrive with equal lengths or all Nothing.
        ''' </summary>
        Public Sub AddLoadIfApplicable(ByRef L As PointLoading, ByRef M() As Double, ByRef N() As Double, ByRef S() As String, ByRef DES1 As String, ByRef Indx() As Integer, ByRef SEC_POS As Integer, ByVal LOADSIGN As Double)
            Dim n1 As Integer = -1
            Dim Mi As Double
            Dim NN As Double
            Dim NOTZERO As Boolean = LoadIsNotZero(L, Mi, NN)
            If NOTZERO = True Then
                ' n1 becomes the index of the new entry: 0 when M was Nothing, otherwise one past
                ' its current end.
                If M IsNot Nothing Then n1 = M.GetUpperBound(0)
                n1 += 1
                ReDim Preserve M(n1)
                ReDim Preserve N(n1)
                ReDim Preserve S(n1)
                ReDim Preserve Indx(n1)
                M(n1) = Mi * LOADSIGN
                N(n1) = NN
                S(n1) = DES1
                Indx(n1) = SEC_POS
            End If
        End Sub
        ''' <summary>
        ''' Returns the resultant moment sqrt(Mxx² + Myy²) and the axial force through M and N, and
        ''' True unless both are zero; shear and torsion are not considered, so a load with only
        ''' shear counts as zero.
        ''' </summary>
        Public Function LoadIsNotZero(ByRef L As PointLoading, ByRef M As Double, ByRef N As Double) As Boolean
            ' Only the magnitude is kept, so the moment direction is lost and any sign comes from
            ' the caller.
            M = Math.Sqrt((L.Mxx ^ 2 + L.Myy ^ 2))
            N = L.N
            If M <> 0 Or N <> 0 Then Return True
            Return False
        End Function
        ''' <summary>
        ''' Computes pixels per length unit for a beam side view and stores the drawing window in
        ''' MyG. Horizontal room (width less Xo and two offsets) is divided by L; vertical room
        ''' (height less Yo and two offsets) is divided by the section depth from polygon 1 of
        ''' DetailSec(0), converted by MyI.ConvLD. The smaller wins so both fit: width 800, height
        ''' 400, Xo = Yo = 0, offsets 50, L = 3.5, depth 600 and ConvLD 1000 give 200 and 500, so
        ''' 200.
        ''' </summary>
        Public Function SetScaleAndInfoSideView(ByRef Width As Integer, ByRef Height As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Offset As Integer, ByRef MyG As ProjectInformation, ByRef MyI As ProjectInformation) As Double
            Dim Hmax As Double
            Dim Vmax As Double
            Dim SCL As Double
            Dim HH As Double
            Dim i As Integer
            ' Section coordinates are divided by ConvLD to reach the element's length unit.
            HH = MyI.ConvLD
            Vmax = Width - Xo - Offset * 2
            Hmax = Height - Yo - Offset * 2
            Vmax = Vmax / L
            ' The depth is the spread of y over the vertices of polygon 1 of the first detailed
            ' section; every section is drawn with that depth.
            Dim YTopElement As Double = DetailSec(0).MyPoly.polygons(1).vertex(1).y
            Dim YBotElement As Double = DetailSec(0).MyPoly.polygons(1).vertex(1).y
            For i = 1 To DetailSec(0).MyPoly.polygons(1).vertex.Count - 1
                YTopElement = Math.Max(YTopElement, DetailSec(0).MyPoly.polygons(1).vertex(i).y)
                YBotElement = Math.Min(YBotElement, DetailSec(0).MyPoly.polygons(1).vertex(i).y)
            Next
            Hmax = Hmax * HH / (YTopElement - YBotElement)
            ' One scale serves both directions, so the drawing keeps true proportions.
            SCL = Math.Min(Hmax, Vmax)
            MyG.Top = YTopElement / HH + Offset / SCL
            MyG.Left = -Offset / SCL
            ' Top sits Offset pixels above the section top and Left Offset pixels before the
            ' element start; Bottom and Right follow from the drawing area at this scale.
            MyG.Bottom = MyG.Top - (Height - Yo) / SCL
            MyG.Right = MyG.Left + (Width + Xo) / SCL
            Return SCL
        End Function
        ''' <summary>
        ''' Draws the beam elevation: a grey band for the section depth over the full length, grey
        ''' lines at each vertex level, dashed separators between section segments, each section's
        ''' bars as horizontal lines across its segment, segment and total dimensions, and
        ''' optionally stirrups, critical-zone dimensions and a long-bar list. Pixel x is Xo + (x -
        ''' Left) * SCL, and pixel y is Yo + Top * SCL less the section coordinate times SCL / DL.
        ''' SetScaleAndInfoSideView must run first, and DetailSec must exist.
        ''' </summary>
        Public Sub DrawSideView(ByRef g As Drawing.Graphics, ByRef SCL As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As ProjectInformation, ByRef OptPlotShearPos As Boolean, ByRef OptPlotLongBars As Boolean, ByRef OptShowRealDimensions As Boolean)
            Dim x1 As Double = 0
            Dim x2 As Double = L
            Dim DL As Double
            Dim y1 As Integer 'mm to meters
            Dim y2 As Integer
            Dim i As Integer
            ' DL is the reciprocal of ConvDX, so dividing a section coordinate by DL multiplies it
            ' by ConvDX.
            DL = 1.0 / MyG.ConvDX
            ' Despite their names, y1 and y2 hold horizontal pixel positions of the element ends,
            ' and x3 and x4 the vertical pixels of the section top and bottom.
            y1 = CInt(Xo + (x1 - MyG.Left) * SCL)
            y2 = CInt(Xo + (x2 - MyG.Left) * SCL)
            Dim YTopElement As Double = DetailSec(0).MyPoly.polygons(1).vertex(1).y
            Dim YBotElement As Double = DetailSec(0).MyPoly.polygons(1).vertex(1).y
            For i = 1 To DetailSec(0).MyPoly.polygons(1).vertex.Count - 1
                YTopElement = Math.Max(YTopElement, DetailSec(0).MyPoly.polygons(1).vertex(i).y)
                YBotElement = Math.Min(YBotElement, DetailSec(0).MyPoly.polygons(1).vertex(i).y)
            Next
            ' The grey band runs from the section top row x3 down to the bottom row x4.
            Dim x3 As Integer = CInt(Yo + (MyG.Top * SCL - YTopElement * SCL / DL))
            Dim x4 As Integer = CInt(Yo + (MyG.Top * SCL - YBotElement * SCL / DL))
            Dim myP As New Drawing2D.GraphicsPath
            myP.AddLine(y1, x3, y2, x3)
            myP.AddLine(y2, x3, y2, x4)
            myP.AddLine(y2, x4, y1, x4)
            myP.CloseFigure()
            g.FillPath(Drawing.Brushes.LightGray, myP)
            g.DrawPath(Drawing.Pens.DarkGray, myP)
            'Draw PLATES
            Dim xx As Integer
            For i = 1 To DetailSec(0).MyPoly.polygons(1).vertex.Count - 1
                xx = CInt(Yo + (MyG.Top * SCL - DetailSec(0).MyPoly.polygons(1).vertex(i).y * SCL / DL))
                g.DrawLine(Drawing.Pens.DarkGray, y1, xx, y2, xx)
            Next
            ' LSEC holds the pixel x of each segment boundary, LSEC(0) at the start and LSEC(n +
            ' 1) at the end.
            Dim n As Integer = DetailSec.GetUpperBound(0)
            Dim LSEC(n + 1) As Integer
            Dim AvSpac(n) As Double
            LSEC(0) = CInt(Xo + (x1 - MyG.Left) * SCL)
            Dim Wbar As Integer = 1
            Dim idxBar(n) As Double
            Dim idxBarSTR(n) As Double
            ' Three sections use end segments of L/6 and a middle of 2L/3 (L = 6 gives 1, 4 and
            ' 1), the same split DetermineLongBarForAllSections uses, so bar runs line up with
            ' segments. Here AvSpac holds segment widths, each boundary adding to the previous
            ' one; in the other branch AvSpac holds cumulative end positions measured from
            ' LSEC(0).
            If n = 2 Then
                AvSpac(0) = L / 6
                AvSpac(2) = L / 6
                AvSpac(1) = L - AvSpac(0) - AvSpac(2)
                For i = 0 To n
                    idxBarSTR(i) = System.Math.Round(AvSpac(i) * MyG.ConvLD, 0)
                    LSEC(i + 1) = CInt(LSEC(i) + AvSpac(i) * SCL)
                Next
                ' The last boundary is recomputed from the full length so rounding each step to
                ' whole pixels cannot shift the element end.
                LSEC(n + 1) = CInt(LSEC(0) + L * SCL)
            Else
                ' Equal segments: with two sections and L = 4 the boundaries fall at 2 and 4, and
                ' each dimension reads L / (n + 1) in display units.
                For i = 0 To n
                    AvSpac(i) = L * (i + 1) / (n + 1)
                    idxBarSTR(i) = L / (n + 1) * MyG.ConvLD
                    LSEC(i + 1) = CInt(LSEC(0) + AvSpac(i) * SCL)
                Next
            End If


            'Draw sorts lines between positions
            Dim vStrips As New Pen(Drawing.Color.DarkGray)
            vStrips.DashStyle = Drawing2D.DashStyle.Dash
            ' Separators go only at interior boundaries, 1 to n.
            For i = 1 To n
                g.DrawLine(vStrips, LSEC(i), x3, LSEC(i), x4)
            Next
            'DRAW REBARS for each Section

            Dim PenBar As New Pen(Drawing.Color.Black)
            ' Bar extents start at mid-depth and widen with every bar drawn, so stirrups later
            ' span from the lowest to the highest bar row.
            Dim ytopRebar As Integer = CInt((x3 + x4) / 2)
            Dim ybotRebar As Integer = ytopRebar
            Dim str As String
            Dim Myf As New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
            For i = 0 To n
                If DetailSec(i).MyRB Is Nothing = False Then
                    For j = 0 To DetailSec(i).MyRB.GetUpperBound(0)
                        ' Line width follows the bar diameter at drawing scale, never thinner than
                        ' 2 pixels.
                        Wbar = CInt(Math.Max(2, DetailSec(i).MyRB(j).RB.D * 0.1 * SCL / DL))
                        PenBar.Width = Wbar
                        xx = CInt(Yo + (MyG.Top * SCL - DetailSec(i).MyRB(j).Y * SCL / DL))
                        g.DrawLine(PenBar, LSEC(i), xx, LSEC(i + 1), xx)
                        ' ytopRebar collects the largest pixel row, which is the lowest bar on
                        ' screen, and ybotRebar the smallest.
                        ytopRebar = Math.Max(ytopRebar, xx)
                        ybotRebar = Math.Min(ybotRebar, xx)

                    Next
                End If
                ' Segment dimensions show real lengths or L1, L2... tags; both sit above the top
                ' edge.
                If OptShowRealDimensions Then
                    DrawDimension(g, LSEC(i), x3, LSEC(i + 1), x3, 10, -10, CStr(Math.Round(idxBarSTR(i), 0)) & MyG.UnitD, Color.Black, Myf)
                Else
                    DrawDimension(g, LSEC(i), x3, LSEC(i + 1), x3, 10, -10, "L" & CStr(i + 1), Color.Black, Myf)
                End If
            Next

            DrawDimension(g, LSEC(0), x3, LSEC(n + 1), x3, 10, -35, "L= " & CStr(Math.Round(L * MyG.ConvLD, 0)) & " " & MyG.UnitD, Color.Black, Myf)

            'Draw shear reinforcement
            If ShearReinfPosition IsNot Nothing Then
                'add more distance from plate in Top/Bot
                ytopRebar = ytopRebar + 3
                ' Stirrups extend 3 pixels past the outermost bars on each side.
                ybotRebar = ybotRebar - 3
                ' DetailSec(0) must have at least one shear bar in MyRV, whose diameter sets the
                ' stirrup pen width of at least 1 pixel.
                Wbar = CInt(Math.Max(1, DetailSec(0).MyRV(0).RB.D * 0.1 * SCL / DL))
                PenBar.Width = Wbar
                Dim xrebar As Integer
                ' Stirrup positions are added to the start pixel LSEC(0), without the offsets used
                ' for the critical zones.
                For i = 0 To ShearReinfPosition.GetUpperBound(0)
                    xrebar = CInt(LSEC(0) + ShearReinfPosition(i) * SCL)
                    g.DrawLine(PenBar, xrebar, ybotRebar, xrebar, ytopRebar)
                Next
                If OptPlotShearPos = True Then
                    ' Critical zones begin after each end's offset plus its first-stirrup
                    ' distance, measured inward from that end.
                    Dim xStart_end As Integer = CInt(y1 + (L_offser_Start + L_first_bar_Start) * SCL)
                    Dim Xend_start As Integer = CInt(y2 - (L_offset_End + L_first_bar_End) * SCL)
                    Dim x__1 As Integer = CInt(xStart_end + Lcrit_Start * SCL)
                    Dim x__2 As Integer = CInt(Xend_start - Lcrit_End * SCL)

                    ' Each zone end is clamped at the midpoint between them, so overlapping zones
                    ' meet in the middle rather than cross.
                    x__1 = CInt(Math.Min(x__1, 0.5 * (x__1 + x__2)))
                    x__2 = CInt(Math.Max(x__2, 0.5 * (x__1 + x__2)))
                    Dim s2, s3 As String
                    If Lcrit_Start > 0 Then
                        s2 = "Lcrit= " & CStr(System.Math.Round(Lcrit_Start * MyG.ConvLD)) & " " & MyG.UnitD
                        DrawDimension(g, xStart_end, x4, x__1, x4, 10, 25, s2, Color.Black, Myf)
                    End If
                    If Lcrit_End > 0 Then
                        s2 = "Lcrit= " & CStr(System.Math.Round(Lcrit_End * MyG.ConvLD)) & " " & MyG.UnitD
                        DrawDimension(g, x__2, x4, Xend_start, x4, 10, 25, s2, Color.Black, Myf)
                    End If
                    'Shear spacing
                    i = Sections.GetUpperBound(0)
                    ' Critical spacing labels use the first section's stirrup for the start zone
                    ' and the last section's for the end zone, 35 pixels below the zone
                    ' dimensions.
                    If Lcrit_Start > 0 Then
                        s2 = Sections(0).Rv.Name & "/" & CStr(System.Math.Round(Sections(0).Shear_Spacing_Critical, MyG.RoundDX)) & " " & MyG.UnitD
                        DrawDimension(g, xStart_end, x4 + 35, x__1, x4 + 35, 10, -10, s2, Color.Black, Myf)
                    End If

                    If Lcrit_End > 0 Then
                        s2 = Sections(i).Rv.Name & "/" & CStr(System.Math.Round(Sections(i).Shear_Spacing_Critical, MyG.RoundDX)) & " " & MyG.UnitD
                        DrawDimension(g, x__2, x4 + 35, Xend_start, x4 + 35, 10, -10, s2, Color.Black, Myf)
                    End If

                    ' The middle zone is labelled only when the two critical lengths leave part of
                    ' L, and takes its spacing from ShearReinfSpacing_NotCritical.
                    If L - Lcrit_Start - Lcrit_End > 0 Then
                        s2 = CStr(System.Math.Round((L - Lcrit_Start - Lcrit_End) * MyG.ConvLD)) & " " & MyG.UnitD
                        DrawDimension(g, x__1, x4, x__2, x4, 10, 25, s2, Color.Black, Myf)
                        'Then dimension of Shear spacing ( not critical)
                        s3 = Sections(i).Rv.Name & "/" & CStr(System.Math.Round(ShearReinfSpacing_NotCritical, MyG.RoundDX)) & " " & MyG.UnitD
                        DrawDimension(g, x__1, x4 + 35, x__2, x4 + 35, 10, -10, s3, Color.Black, Myf)
                    End If
                End If
            End If

            'Draw Long bars (if requested)
            If LongBars IsNot Nothing And OptPlotLongBars = True Then
                ' Long bars are listed below the bottom edge, one row per run, each row 25 pixels
                ' lower, with an extra 35 pixels when a run's Y is more than 10 below the previous
                ' one, marking a new layer since LongBars is sorted by falling Y.
                ' SideViewGetAdditionalVerticalPixels uses the same spacing to reserve room.
                Dim y0 As Integer = CInt(x4 + 30)
                Dim yy1 As Integer
                Dim yy2 As Integer
                Dim MyPEN As New Pen(Color.Black, 2)
                Dim NewSpac As Double = 0
                Dim Lbar As Double
                Dim str3 As String
                Dim x As Integer
                For i = 0 To LongBars.GetUpperBound(0)
                    NewSpac = 0
                    yy1 = CInt(Xo + (LongBars(i).POS1 - MyG.Left) * SCL)
                    yy2 = CInt(Xo + (LongBars(i).POS2 - MyG.Left) * SCL)
                    If i > 0 Then
                        ' The 10-unit threshold keeps runs in one layer together even when their Y
                        ' values differ slightly.
                        If LongBars(i).Y < LongBars(i - 1).Y - 10 Then
                            NewSpac = 35
                        End If
                    End If
                    ' y0 advances before each row, so the first run is listed 55 pixels below the
                    ' bottom edge, or further after a layer break.
                    y0 = CInt(y0 + 25 + NewSpac)
                    ' Run length is shown in display units, rounded to whole numbers, and the
                    ' label is centred over the drawn line.
                    Lbar = CDbl(System.Math.Round((LongBars(i).POS2 - LongBars(i).POS1) * MyG.ConvLD, 0))
                    str = CStr(LongBars(i).nBars & " " & LongBars(i).RB.Name & " L= " & CStr(Lbar) & " " & MyG.UnitD)
                    x = CInt((yy1 + yy2) / 2 - g.MeasureString(str, Myf).Width / 2)

                    g.DrawLine(MyPEN, yy1, y0, yy2, y0)
                    g.DrawString(str, Myf, Drawing.Brushes.Black, x, y0)

                Next
                MyPEN.Dispose()
            End If
            myP.Dispose()
            vStrips.Dispose()
            PenBar.Dispose()
            Myf.Dispose()
        End Sub
        ''' <summary>
        ''' Draws an upright column elevation: the length runs down the page from the top at z = L
        ''' to the base at z = 0, and the section depth runs across. It mirrors DrawSideView with
        ''' axes swapped: vertical grey lines at vertex levels, horizontal dashed segment
        ''' boundaries, vertical bar lines per segment, stirrups measured up from the base, and a
        ''' long-bar list to the right. SetScaleAndInfoSideViewColumn must run first.
        ''' </summary>
        Public Sub DrawSideViewColumn(ByRef g As Drawing.Graphics, ByRef SCL As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As ProjectInformation, ByRef OptPlotShearPos As Boolean, ByRef OptPlotLongBars As Boolean, ByRef OptShowRealDimensions As Boolean, ByRef RCS As RCsolver)
            Dim X1 As Double 'Elevations
            Dim x2 As Double
            ' DL here is ConvLD, the same factor the column scale routine uses to bring section
            ' coordinates into length units.
            Dim DL As Double = MyG.ConvLD
            Dim Y1 As Integer
            Dim y2 As Integer
            y1 = CInt(Xo + (x1 - MyG.Left) * SCL)
            y2 = CInt(Xo + (x2 - MyG.Left) * SCL)
            Dim a As Double = Me.L
            Dim b As Double = 0
            ' NewX1 is the pixel row of the column top (z = L) and NewX2 that of the base (z = 0).
            Dim NewX1 As Integer = CInt(Yo + (MyG.Top - a) * SCL)
            Dim NewX2 As Integer = CInt(Yo + (MyG.Top - b) * SCL)
            ' X1 and x2 become the smallest and largest section coordinates, and y1 and y2 are
            ' then recomputed as the pixel columns of the section's two faces.
            X1 = DetailSec(0).MyPoly.polygons(1).vertex(1).y
            x2 = DetailSec(0).MyPoly.polygons(1).vertex(1).y
            Dim i As Integer
            For i = 1 To DetailSec(0).MyPoly.polygons(1).vertex.Count - 1
                X1 = Math.Min(X1, DetailSec(0).MyPoly.polygons(1).vertex(i).y)
                x2 = Math.Max(x2, DetailSec(0).MyPoly.polygons(1).vertex(i).y)
            Next
            y1 = CInt(Xo + (X1 * SCL / DL - MyG.Left * SCL))
            y2 = CInt(Xo + (x2 * SCL / DL - MyG.Left * SCL))
            'Draw sides
            Dim myP As New Drawing2D.GraphicsPath
            myP.AddLine(y1, NewX1, y2, NewX1)
            myP.AddLine(y2, NewX1, y2, NewX2)
            myP.AddLine(y2, NewX2, y1, NewX2)
            myP.CloseFigure()
            g.FillPath(Drawing.Brushes.LightGray, myP)
            g.DrawPath(Drawing.Pens.DarkGray, myP)
            'Draw PLATES
            Dim xx As Integer
            For i = 1 To DetailSec(0).MyPoly.polygons(1).vertex.Count - 1
                xx = CInt(Xo + (DetailSec(0).MyPoly.polygons(1).vertex(i).y * SCL / DL - MyG.Left * SCL))
                g.DrawLine(Drawing.Pens.DarkGray, xx, NewX1, xx, NewX2)
            Next
            'Finding the locationfor each Rebars
            Dim n As Integer = DetailSec.GetUpperBound(0)
            Dim LSEC(n + 1) As Integer
            Dim AvSpac(n) As Double
            ' Segment boundaries start at the top row and go down; every column uses equal
            ' segments, L/2 each for two sections.
            LSEC(0) = CInt(Yo + (MyG.Top - a) * SCL)

            Dim Wbar As Integer = 1
            Dim idxBarStr(n) As Double
            For i = 0 To n
                AvSpac(i) = L * (i + 1) / (n + 1)
                idxBarStr(i) = L / (n + 1) * MyG.ConvLD
                LSEC(i + 1) = CInt(LSEC(0) + AvSpac(i) * SCL)
            Next
            'Draw sorts lines between positions
            Dim vStrips As New Pen(Drawing.Color.DarkGray)
            vStrips.DashStyle = Drawing2D.DashStyle.Dash
            For i = 1 To n
                ' Boundaries are drawn as horizontal dashed lines across the section width.
                g.DrawLine(vStrips, y1, LSEC(i), y2, LSEC(i))
            Next
            'DRAW REBARS for each Section
            Dim PenBar As New Pen(Drawing.Color.Black)
            Dim xrightRebar As Integer = CInt((y1 + y2) / 2)
            Dim xleftRebar As Integer = xrightRebar
            Dim Myf As New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
            For i = 0 To n
                If DetailSec(i).MyRB Is Nothing = False Then
                    For j = 0 To DetailSec(i).MyRB.GetUpperBound(0)
                        ' Unlike the beam view, the width uses the full diameter at drawing scale,
                        ' with 2 pixels as the floor.
                        Wbar = CInt(System.Math.Max(2, DetailSec(i).MyRB(j).RB.D * SCL / DL))
                        PenBar.Width = Wbar
                        xx = CInt(Xo + (DetailSec(i).MyRB(j).Y * SCL / DL - MyG.Left * SCL))
                        g.DrawLine(PenBar, xx, LSEC(i), xx, LSEC(i + 1))
                        xrightRebar = Math.Max(xrightRebar, xx)
                        xleftRebar = Math.Min(xleftRebar, xx)
                    Next
                End If
                If OptShowRealDimensions Then
                    DrawDimension(g, y1, LSEC(i + 1), y1, LSEC(i), 10, -10, CStr(Math.Round(idxBarStr(i), 0)) & " " & MyG.UnitD, Color.Black, Myf)
                Else
                    DrawDimension(g, y1, LSEC(i + 1), y1, LSEC(i), 10, -10, "L" & CStr(i + 1), Color.Black, Myf)
                End If
            Next
            DrawDimension(g, y1, LSEC(n + 1), y1, LSEC(0), 10, -35, "L= " & CStr(Math.Round(L * MyG.ConvLD, 0)) & " " & MyG.UnitD, Color.Black, Myf)
            'Draw shear reinforcement
            Dim s2, s3 As String
            If ShearReinfPosition Is Nothing = False Then
                Wbar = CInt(Math.Max(1, DetailSec(0).MyRV(0).RB.D * SCL / DL))
                PenBar.Width = Wbar
                For i = 0 To ShearReinfPosition.GetUpperBound(0)
                    ' Stirrup positions are measured up from the base row, the last entry of LSEC.
                    xx = CInt(LSEC(LSEC.GetUpperBound(0)) - ShearReinfPosition(i) * SCL)
                    g.DrawLine(PenBar, xleftRebar, xx, xrightRebar, xx)
                Next
                If OptPlotShearPos = True Then
                    ' Offsets and first-bar distances are applied only when the offset itself is
                    ' positive: the end offset at the top, the start offset at the base.
                    Dim xStart_end As Integer = NewX1
                    Dim Xend_start As Integer = NewX2
                    Dim x__1 As Integer = NewX1
                    Dim x__2 As Integer = NewX2
                    If L_offset_End > 0 Then
                        x__1 = CInt(NewX1 + (L_offset_End + L_first_bar_End) * SCL)
                        s2 = CStr(System.Math.Round((L_offset_End + L_first_bar_End) * MyG.ConvLD)) & " " & MyG.UnitD
                        DrawDimension(g, y2, NewX1, y2, x__1, 10, -10, s2, Color.Black, Myf)
                        xStart_end = CInt(xStart_end + (L_offset_End + L_first_bar_End) * SCL)
                    End If
                    If L_offser_Start > 0 Then
                        x__2 = CInt(NewX2 - (L_offser_Start + L_first_bar_Start) * SCL)
                        Xend_start = CInt(NewX2 - (L_offser_Start + L_first_bar_Start) * SCL)
                        s2 = CStr(System.Math.Round((L_offser_Start + L_first_bar_Start) * MyG.ConvLD)) & " " & MyG.UnitD
                        DrawDimension(g, y2, x__2, y2, NewX2, 10, -10, s2, Color.Black, Myf)
                    End If
                    ' Critical zones then run from those points, the end zone down from the top
                    ' and the start zone up from the base, and are clamped at their midpoint.
                    x__1 = CInt(x__1 + Lcrit_End * SCL)
                    x__2 = CInt(x__2 + -Lcrit_Start * SCL)
                    x__1 = CInt(Math.Min(x__1, 0.5 * (x__2 + x__1)))
                    x__2 = CInt(Math.Max(x__2, 0.5 * (x__2 + x__1)))
                    s2 = "Lcrit= " & CStr(System.Math.Round(Lcrit_End * MyG.ConvLD)) & " " & MyG.UnitD
                    If Lcrit_End > 0 Then DrawDimension(g, y2, xStart_end, y2, x__1, 10, -10, s2, Color.Black, Myf)
                    s2 = "Lcrit= " & CStr(System.Math.Round(Lcrit_Start * MyG.ConvLD)) & " " & MyG.UnitD
                    If Lcrit_Start > 0 Then DrawDimension(g, y2, x__2, y2, Xend_start, 10, -10, s2, Color.Black, Myf)
                    'Shear spacing
                    i = Sections.GetUpperBound(0)
                    ' Labels pair the top zone with the first section's stirrup and the bottom
                    ' zone with the last section's; the middle zone length is taken as L - 2 *
                    ' Lcrit_Start.
                    s2 = Sections(0).Rv.Name & "/" & CStr(System.Math.Round(Sections(0).Shear_Spacing_Critical, MyG.RoundDX)) & " " & MyG.UnitD
                    If Lcrit_End > 0 Then DrawDimension(g, y2 + 35, NewX1, y2 + 35, x__1, 10, -10, s2, Color.Black, Myf)
                    s2 = Sections(i).Rv.Name & "/" & CStr(System.Math.Round(Sections(i).Shear_Spacing_Critical, MyG.RoundDX)) & " " & MyG.UnitD
                    If Lcrit_Start > 0 Then DrawDimension(g, y2 + 35, x__2, y2 + 35, NewX2, 10, -10, s2, Color.Black, Myf)
                    If L - 2 * Lcrit_Start > 0 Then
                        s2 = CStr(System.Math.Round((L - 2 * Lcrit_Start) * MyG.ConvLD)) & " " & MyG.UnitD
                        DrawDimension(g, y2, x__1, y2, x__2, 10, -10, s2, Color.Black, Myf)
                        'Then dimension of Shear spacing ( not critical)
                        s3 = Sections(i).Rv.Name & "/" & CStr(System.Math.Round(ShearReinfSpacing_NotCritical, MyG.RoundDX)) & " " & MyG.UnitD
                        DrawDimension(g, y2 + 35, x__1, y2 + 35, x__2, 10, -10, s3, Color.Black, Myf)
                    End If
                End If
            End If
            '***************************************************
            'Draw Long bars
            If LongBars IsNot Nothing And OptPlotLongBars = True Then
                ' The long-bar list starts 65 pixels right of face y2 and advances 25 pixels per
                ' run; lengths are multiplied by 1000 and shown in mm, not in the project's
                ' display unit.
                Dim y0 As Integer = CInt(y2 + 65)
                Dim xx1 As Integer
                Dim xx2 As Integer
                Dim MyPEN As New Pen(Color.Black, 2)
                Dim NewSpac As Double
                Dim Lbar As Double
                Dim DrawCage As Boolean = True
                Dim str3 As String
                Dim str As String
                Dim x As Integer
                ' For a type 4 section outside general mode 1, all runs are summarised as one
                ' entry with the total count and the extents and bar name of the first run.
                If Sections(0).Type = 4 Then
                    If RCS.GeneralMode <> 1 Then
                        DrawCage = False
                    End If
                End If

                If DrawCage = True Then
                    For i = 0 To LongBars.GetUpperBound(0)
                        NewSpac = 0
                        xx1 = CInt(Yo + (MyG.Top - LongBars(i).POS1) * SCL)
                        xx2 = CInt(Yo + (MyG.Top - LongBars(i).POS2) * SCL)
                        If i > 0 Then
                            If LongBars(i).Y < LongBars(i - 1).Y - 10 Then
                                NewSpac = 25
                            End If
                        End If
                        y0 = CInt(y0 + 25 + NewSpac)
                        Lbar = System.Math.Round((LongBars(i).POS2 - LongBars(i).POS1) * 1000, 0)
                        str = CStr(LongBars(i).nBars & " " & LongBars(i).RB.Name & " L= " & CStr(Lbar) & " mm")
                        x = CInt((xx2 + xx1) / 2 - g.MeasureString(str, Myf).Height / 2)

                        g.DrawLine(MyPEN, y0, xx1, y0, xx2)
                        DrawDimension(g, y0, xx2, y0, xx1, 0, 0, str, Color.Empty, Myf)
                    Next
                Else
                    Dim nbarsX As Integer
                    For i = 0 To LongBars.GetUpperBound(0)
                        nbarsX += LongBars(i).nBars
                    Next
                    i = 0
                    NewSpac = 0
                    xx1 = CInt(Yo + (MyG.Top - LongBars(i).POS1) * SCL)
                    xx2 = CInt(Yo + (MyG.Top - LongBars(i).POS2) * SCL)
                    If i > 0 Then
                        If LongBars(i).Y < LongBars(i - 1).Y - 10 Then
                            NewSpac = 25
                        End If
                    End If
                    y0 = CInt(y0 + 25 + NewSpac)
                    Lbar = System.Math.Round((LongBars(i).POS2 - LongBars(i).POS1) * 1000, 0)
                    str = CStr(nbarsX & " " & LongBars(i).RB.Name & " L= " & CStr(Lbar) & " mm")
                    x = CInt((xx2 + xx1) / 2 - g.MeasureString(str, Myf).Height / 2)

                    g.DrawLine(MyPEN, y0, xx1, y0, xx2)
                    DrawDimension(g, y0, xx2, y0, xx1, 0, 0, str, Color.Empty, Myf)
                End If

            End If
        End Sub
        ''' <summary>
        ''' Column counterpart of SetScaleAndInfoSideView: L must fit the height less Yo and two
        ''' offsets, and the section depth, converted by ConvLD, must fit the width less Xo, Offset
        ''' and OffsetLeft; the smaller scale wins. For height 500, Yo 0, Offset 50 and L = 4 the
        ''' length allows 100 pixels per unit.
        ''' </summary>
        Public Function SetScaleAndInfoSideViewColumn(ByRef Width As Integer, ByRef Height As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Offset As Integer, ByRef MyG As ProjectInformation, ByRef OffsetLeft As Integer) As Double
            Dim Hmax As Double
            Dim Vmax As Double
            Dim SCL As Double
            Dim HH As Double
            Dim i As Integer
            HH = MyG.ConvLD
            Vmax = Width - Xo - Offset - OffsetLeft
            Hmax = Height - Yo - Offset * 2
            Hmax = Hmax / L
            Dim XTopElement As Double = DetailSec(0).MyPoly.polygons(1).vertex(1).y
            Dim XBotElement As Double = DetailSec(0).MyPoly.polygons(1).vertex(1).y
            For i = 1 To DetailSec(0).MyPoly.polygons(1).vertex.Count - 1
                XTopElement = Math.Max(XTopElement, DetailSec(0).MyPoly.polygons(1).vertex(i).y)
                XBotElement = Math.Min(XBotElement, DetailSec(0).MyPoly.polygons(1).vertex(i).y)
            Next
            Vmax = Vmax * HH / Math.Abs(XTopElement - XBotElement)
            SCL = Math.Min(Hmax, Vmax)
            ' Top lies Offset pixels above z = L, and Left lies OffsetLeft pixels before the
            ' section's smallest coordinate.
            MyG.Top = L + Offset / SCL
            MyG.Left = -OffsetLeft / SCL + XBotElement / HH
            MyG.Bottom = MyG.Top - (Height - Yo) / SCL
            MyG.Right = MyG.Left + (Width + Xo) / SCL
            Return SCL
        End Function
        ''' <summary>
        ''' Returns the height DrawSideView's long-bar list needs: 25 pixels per run plus 35 more at
        ''' each drop of over 10 in Y, the same values as that drawing loop, so callers can size the
        ''' picture first. Nothing LongBars gives 0.
        ''' </summary>
        Public Function SideViewGetAdditionalVerticalPixels() As Integer
            Dim YYl As Integer
            Dim i As Integer
            If LongBars Is Nothing = False Then
                Dim NewSpac As Integer
                For i = 0 To LongBars.GetUpperBound(0)
                    NewSpac = 0
                    If i > 0 Then
                        If LongBars(i).Y < LongBars(i - 1).Y - 10 Then
                            NewSpac = 35
                        End If
                    End If
                    YYl += 25 + NewSpac
                Next

            End If
            Return YYl
        End Function
        ''' <summary>
        ''' Splits L into one segment per detailed section and passes the lengths on. Three sections
        ''' give ends of L/6, rounded to three decimals, with the middle taking the rest: L = 5
        ''' gives 0.833, 3.334 and 0.833. Any other count gives equal segments of L / (n + 1).
        ''' </summary>
        Public Sub DetermineLongBarForAllSections()
            Dim n As Integer = DetailSec.GetUpperBound(0) 'number of sections
            Dim lsec(n) As Double
            Dim idx As Integer
            If n = 2 Then
                lsec(0) = Math.Round(L / 6, 3)
                lsec(2) = lsec(0)
                lsec(1) = L - lsec(0) * 2
            Else
                'equal spac
                For idx = 0 To n
                    lsec(idx) = L / (n + 1)
                Next
            End If
            Call DetermineLongBarsForAllSections(lsec)
        End Sub

        ''' <summary>
        ''' Rebuilds LongBars from the bars of every detailed section. Bars are first linked to
        ''' matching bars in neighbouring sections, then each bar that starts a chain becomes one
        ''' run spanning its first to its last section. Runs get positions from the cumulative
        ''' segment lengths and one bar each, then identical runs are merged and the list is sorted
        ''' by falling Y. The visited flags on the bars must be clear when this starts, since
        ''' ConstructLongBar skips any flagged bar.
        ''' </summary>
        Public Sub DetermineLongBarsForAllSections(ByRef lsec() As Double)
            LongBars = Nothing
            Dim NStirLegs As Integer = Sections(0).N_stirrup_legs
            Dim nS As Integer = DetailSec.GetUpperBound(0)
            Dim i As Integer
            Dim j As Integer
            ' Links must exist before runs are traced, as ConstructLongBar follows ConnectLeftBar
            ' and ConnectRightBar.
            SetConnectionBarIndexes()
            Dim MyL() As LongBar
            MyL = Nothing
            Dim i0 As Integer
            For i0 = 0 To nS
                If DetailSec(i0).MyRB Is Nothing = False Then
                    For j = 0 To DetailSec(i0).MyRB.GetUpperBound(0)
                        ConstructLongBar(j, MyL, DetailSec, i0)
                    Next
                End If
            Next
            ' LPOS(k) is where segment k starts, so the last entry equals L: segments 0.833, 3.334
            ' and 0.833 give 0, 0.833, 4.167 and 5.0, and a run over sections 0 to 1 gets POS1 = 0
            ' and POS2 = 4.167.
            Dim LPOS(lsec.GetUpperBound(0) + 1) As Object
            LPOS(0) = 0
            For i = 0 To nS
                LPOS(i + 1) = LPOS(i) + lsec(i)
            Next
            If MyL Is Nothing = False Then
                nS = MyL.GetUpperBound(0)
                ReDim LongBars(nS)
                LongBars = MyL
                For i = 0 To nS
                    ' POS1 is the start of the run's first segment and POS2 the end of its last.
                    LongBars(i).POS1 = LPOS(LongBars(i).Indx1)
                    LongBars(i).POS2 = LPOS(LongBars(i).Indx2 + 1)
                    ' Each run starts as one bar; RemoveDuplicateLongBars raises the count as it
                    ' merges equal runs.
                    LongBars(i).nBars = 1
                Next
                'Check for duplicates and keep only ones
                Call RemoveDuplicateLongBars(LongBars)
                ' Sorting by falling Y lets the drawing routines detect a new layer from a drop in
                ' Y.
                SortLongBarsList(LongBars)
            End If

        End Sub
        ''' <summary>
        ''' Follows one bar through consecutive sections. A bar with no left link starts a new run
        ''' in L; a bar with a right link hands over to bar k of the next section, and the chain
        ''' ends where a bar has no right link, fixing the run's last section. The run extended is
        ''' the last one in L, since the recursion runs before any other run is added. For example
        ''' bar 3 of section 0 linked right to bar 5 of section 1, which has no right link, yields
        ''' one run with Indx1 = 0 and Indx2 = 1.
        ''' </summary>
        Private Sub ConstructLongBar(ByRef iBar As Integer, ByRef L() As LongBar, ByRef DS() As MOD_ConcreteDetailSection.ConcreteDetailedSection, ByRef indx As Integer)
            Dim n0 As Integer = DS.GetUpperBound(0)
            Dim k As Integer
            ' The flag stops a bar already reached through a chain from being traced again when
            ' the outer loop gets to it.
            If DetailSec(indx).MyRB(iBar).IsExaminedForLong = True Then Exit Sub
            DetailSec(indx).MyRB(iBar).IsExaminedForLong = True
            Dim nL As Integer = -1
            If L IsNot Nothing Then nL = L.GetUpperBound(0)
            If DetailSec(indx).MyRB(iBar).ConnectLeftBar < 0 Then
                'create a New Longitudinal bar
                Call AddLongBarToArray(L)
                ' The new run is the last entry, and the recursion below keeps extending it.
                nL = L.GetUpperBound(0)
                L(nL).RB = DetailSec(indx).MyRB(iBar).RB
                L(nL).X = DetailSec(indx).MyRB(iBar).X
                L(nL).Y = DetailSec(indx).MyRB(iBar).Y
                L(nL).Indx1 = indx
                L(nL).Indx2 = indx
            End If
            ' No right link: the run ends in this section.
            If DetailSec(indx).MyRB(iBar).ConnectRightBar < 0 Then
                L(nL).Indx2 = indx
                Exit Sub
            Else
                k = DetailSec(indx).MyRB(iBar).ConnectRightBar
                Call ConstructLongBar(k, L, DS, indx + 1)
            End If
        End Sub

        ''' <summary>
        ''' Runs a forward pass comparing each section with the next and a backward pass comparing
        ''' each with the previous, storing results on the bars through SetConnectioBars with False
        ''' and then True. Any error ends both passes silently, leaving the remaining links as they
        ''' were.
        ''' </summary>
        Private Sub SetConnectionBarIndexes()
            Dim n As Integer = DetailSec.GetUpperBound(0)
            Dim i As Integer
            Dim connL() As Boolean
            Dim connIX() As Integer
            On Error GoTo ExitSEC
            ' The forward pass stops at n - 1 and the backward pass at 1, so each pair of
            ' neighbours is compared once in each direction.
            For i = 0 To n - 1
                Call DetailSec(i).ReturnBarsAreConnectedToNextSection(DetailSec(i + 1), connL, connIX)
                Call DetailSec(i).SetConnectioBars(connL, connIX, False)
            Next
            For i = n To 1 Step -1
                Call DetailSec(i).ReturnBarsAreConnectedToNextSection(DetailSec(i - 1), connL, connIX)
                Call DetailSec(i).SetConnectioBars(connL, connIX, True)
            Next

ExitSEC:
        End Sub
        ''' <summary>
        ''' Grows the array by one slot, creating it when Nothing; the caller fills the new slot.
        ''' </summary>
        Public Sub AddLongBarToArray(ByRef L() As LongBar)
            If L Is Nothing Then
                ReDim L(0)
            Else
                Dim p As Integer = L.GetUpperBound(0) + 1
                ReDim Preserve L(p)
            End If
        End Sub
        ''' <summary>
        ''' Merges identical runs: when run j equals run i it is removed and run i's count rises by
        ''' one, and the scan restarts from i because removal shifts later entries. Three identical
        ''' runs end as one with a count of 3. An error simply ends the merge.
        ''' </summary>
        Public Sub RemoveDuplicateLongBars(ByRef L() As LongBar)
            Dim iStart As Integer
            Dim i As Integer
            Dim j As Integer
            On Error GoTo ExitList
            If L Is Nothing Then Exit Sub
tryagain:
            For i = iStart To L.GetUpperBound(0) - 1
                For j = i + 1 To L.GetUpperBound(0)
                    ' Each merge restarts the scan from i, so the result holds one entry per
                    ' distinct run with its merged count.
                    If LongIsEqual(L(i), L(j)) Then
                        Call RemoveLongBarAt(L, j)
                        L(i).nBars += 1
                        iStart = i
                        GoTo tryagain
                    End If
                Next
            Next

ExitList:
        End Sub
        ''' <summary>
        ''' Two runs are equal when positions and section indexes match exactly, Y agrees to three
        ''' decimals, and bar diameter and name match. X is not compared, so bars at the same height
        ''' across the section width merge into one run with a count.
        ''' </summary>
        Public Function LongIsEqual(ByRef L1 As LongBar, ByRef L2 As LongBar) As Boolean
            Dim MyF As Boolean = True
            If L1.POS1 <> L2.POS1 Then MyF = False
            If L1.POS2 <> L2.POS2 Then MyF = False
            If L1.Indx1 <> L2.Indx1 Then MyF = False
            If L1.Indx2 <> L2.Indx2 Then MyF = False
            If Math.Round(L1.Y, 3) <> Math.Round(L2.Y, 3) Then MyF = False
            If L1.RB.D <> L2.RB.D Then MyF = False
            If L1.RB.Name <> L2.RB.Name Then MyF = False
            Return MyF
        End Function
        ''' <summary>
        ''' Shifts later entries down one place and shrinks the array; removing the only entry sets
        ''' it to Nothing.
        ''' </summary>
        Public Sub RemoveLongBarAt(ByRef L() As LongBar, ByRef i As Integer)
            Dim n As Integer = L.GetUpperBound(0)
            If n = 0 Then
                L = Nothing
            Else
                Dim k As Integer
                For k = i To n - 1
                    L(k) = L(k + 1)
                Next
                ReDim Preserve L(n - 1)
            End If
        End Sub
        ''' <summary>
        ''' Errors are ignored, so a Nothing LongBars leaves the grid cleared and otherwise
        ''' untouched.
        ''' </summary>
        Public Sub GenerateLongBarGrid(ByRef D As DataGridView, ByRef MyI As ProjectInformation)
            On Error Resume Next
            D.Rows.Clear()
            Dim S(,) As String
            PopulateLongBarTable(S, LongBars, True, MyI)
            Call GenerateGridFromStringNoRowHeader(D, S, True)
        End Sub
        ''' <summary>
        ''' Fills a seven-column table of runs, S(column, row): set number, Y, bar count, bar name,
        ''' length, start and end position. With headers, row 0 holds titles and data start at row
        ''' 1. Lengths and positions are converted by ConvLD and rounded to RoundDX decimals. L must
        ''' not be Nothing.
        ''' </summary>
        Public Sub PopulateLongBarTable(ByRef s(,) As String, ByRef L() As LongBar, ByVal optAddHeaders As Boolean, ByRef MyI As ProjectInformation)
            Dim n As Integer = L.GetUpperBound(0)
            Dim i As Integer
            ' Seven columns, 0 to 6, and one extra row when headers are included.
            ReDim s(6, n + If(optAddHeaders, 1, 0))
            Dim j As Integer
            If optAddHeaders = True Then
                j = 1
                s(0, 0) = "Set"
                s(1, 0) = "Y (mm)"
                s(2, 0) = "No. bars"
                s(3, 0) = "Bar"
                s(4, 0) = "Length (" & MyI.UnitD & ")"
                s(5, 0) = "Start pos (" & MyI.UnitD & ")"
                s(6, 0) = "End pos (" & MyI.UnitD & ")"
            Else
                j = 0
            End If
            Dim i0 As Integer
            For i = 0 To n
                i0 = i + j
                s(0, i0) = CStr(i + 1)
                s(1, i0) = CStr(System.Math.Round(L(i).Y, 1))
                s(2, i0) = CStr(L(i).nBars)
                s(3, i0) = L(i).RB.Name
                ' The length is a magnitude, so a run whose POS2 lies before POS1 still shows a
                ' positive length.
                s(4, i0) = CStr(System.Math.Abs(System.Math.Round((L(i).POS2 - L(i).POS1) * MyI.ConvLD, MyI.RoundDX)))
                s(5, i0) = CStr(System.Math.Round(L(i).POS1 * MyI.ConvLD, MyI.RoundDX))
                s(6, i0) = CStr(System.Math.Round(L(i).POS2 * MyI.ConvLD, MyI.RoundDX))
            Next
        End Sub
        ''' <summary>
        ''' Exchange sort putting runs in order of falling Y; runs with equal Y keep no particular
        ''' order.
        ''' </summary>
        Private Sub SortLongBarsList(ByRef L() As LongBar)
            On Error Resume Next
            Dim T As LongBar
            Dim i As Integer
            Dim j As Integer
            For i = 0 To L.GetUpperBound(0) - 1
                For j = i + 1 To L.GetUpperBound(0)
                    If L(j).Y > L(i).Y Then
                        T = L(j)
                        L(j) = L(i)
                        L(i) = T
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Draws the beam side view without stirrups or long bars, then, below the section's lowest
        ''' coordinate, the load diagrams for problem type 0 (beam) or 2 (column). SCL and MyG must
        ''' already be set by the side-view scale routine.
        ''' </summary>
        Public Sub DrawElementSideViewAndDiagrams(ByRef g As Drawing.Graphics, ByRef SCL As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As ProjectInformation, ByRef H1 As Integer, ByRef H2 As Integer, ByRef P_Type As Integer)
            Call DrawSideView(g, SCL, Xo, Yo, MyG, False, False, OptionShowRealElementDimensions)
            Dim Yb As Integer = CInt(H2 / 2)
            Dim HH As Double = MyG.ConvLD
            Dim i As Integer
            ' yt becomes the smallest section coordinate, which the next step turns into a pixel
            ' row.
            Dim yt As Double = Me.DetailSec(0).MyPoly.polygons(1).vertex(1).y
            For i = 1 To Me.DetailSec(0).MyPoly.polygons(1).vertex.Count - 1
                yt = Math.Min(yt, Me.DetailSec(0).MyPoly.polygons(1).vertex(i).y)
            Next

            ' The diagram area begins 20 pixels below that row.
            Dim XL As Integer = CInt(Yo + (MyG.Top * SCL - yt * SCL / HH) + 20)
            Dim y0 As Integer = Xo
            ' HM is the height left for diagrams: H1 + H2 less the view and a 40-pixel margin.
            Dim HM As Integer = CInt(H2 + H1 - XL - 40)

            Select Case P_Type
                Case Is = 0
                    Call DrawMomentShearDiagramsBeams(g, y0, XL, SCL, HM, MyG)
                Case Is = 2
                    Call DrawMomentShearDiagramsColumns(g, y0, XL, SCL, HM, MyG)
            End Select
        End Sub
        ''' <summary>
        ''' Draws two stacked beam diagrams, moment Mxx above shear Vyy, each under an underlined
        ''' title centred over the element. Scales come from the max and min loads with a floor
        ''' range of ±10, each fitted to half the height less 50 pixels.
        ''' </summary>
        Public Sub DrawMomentShearDiagramsBeams(ByRef g As Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef MomH As Integer, ByRef MyI As ProjectInformation)
            Dim sclM As Double
            Dim SclV As Double
            Dim x As Integer
            Dim y As Integer
            Dim str As String
            Dim myf As Font
            Dim xx As Integer
            ' The ±10 defaults keep the scale finite when every load is zero and stop small loads
            ' from filling the whole height.
            sclM = DetermineResultScaleMoment(Load_Max, Load_Min, CInt(MomH * 0.5 - 50), 10, -10)
            sclV = DetermineResultScaleShear(Load_Max, Load_Min, CInt(MomH * 0.5 - 50), 10, -10)
            x = Yo
            ' y is half the diagram height less 50 pixels; each base line is placed half of it
            ' below its title.
            y = CInt(0.5 * MomH - 50)
            myf = New Font("Times New Roman", 12, FontStyle.Underline)
            str = "Moment Mxx (" & MyI.UnitM & ")"
            xx = CInt(Xo + 0.5 * (MyI.Right - MyI.Left) * SCL - 40)
            g.DrawString(str, myf, Drawing.Brushes.Black, xx, x)
            ' The moment base line sits y/2 below the title; the shear title and base line follow
            ' with 20-pixel gaps.
            x = CInt(x + y * 0.5)
            Call DrawMomentDiagramsBeamXX(g, Xo, x, 0, SCL, sclM, MyI)
            str = "Shear Vyy (" & MyI.UnitF & ")"
            x = CInt(x + (y * 0.5 + 20))
            g.DrawString(str, myf, Drawing.Brushes.Black, xx, x)
            x = CInt(x + (y * 0.5 + 20))
            Call DrawShearDiagramsBeamYY(g, Xo, x, 0, SCL, sclV, MyI)
        End Sub
        ''' <summary>
        ''' Plots Load_Max Mxx along the element as a filled green smooth curve closed down to the
        ''' base line. Interior points sit at segment midpoints and the first and last are forced to
        ''' the ends: three values with L = 6 are placed at 0, 3 and 6. Positive moments go below
        ''' the base line and are labelled beneath, negative ones above, and zero values get no
        ''' label; Load_Min is not plotted.
        ''' </summary>
        Public Sub DrawMomentDiagramsBeamXX(ByRef g As Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef yPlot As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef MyI As ProjectInformation)
            'This sub draws Single beam Diagram of moment of Section No
            Dim n As Integer = Load_Max.GetUpperBound(0)
            Dim M(n) As Double
            Dim Lpos(n) As Double
            Dim myP() As Point
            Dim i As Integer
            For i = 0 To n
                M(i) = Load_Max(i).Mxx
                ' Midpoint of segment i; only the interior points keep these values.
                Lpos(i) = (i + 1) * L / (n + 1) - 0.5 * L / (n + 1)
            Next
            ' Forcing the ends makes the filled shape span the whole element.
            Lpos(0) = 0
            Lpos(n) = L
            'convert to scale (meters)
            ReDim myP(n)
            For i = 0 To n
                myP(i).X = CInt(Xo + (Lpos(i) - MyI.Left) * SCL)
                ' Screen y grows downward, so a positive value lands below the base line.
                myP(i).Y = CInt(Yo + yPlot + M(i) * SCLR)
            Next
            Dim myPath As New Drawing2D.GraphicsPath
            ' Tension 0.5 smooths the curve through the points.
            myPath.AddCurve(myP, 0.5)
            ' Two extra points close the shape along the base line: straight down from the last
            ' point, then back below the first.
            ReDim Preserve myP(n + 2)
            myP(n + 1).X = myP(n).X
            myP(n + 1).Y = Yo + yPlot
            myP(n + 2).Y = myP(n + 1).Y
            myP(n + 2).X = myP(0).X
            myPath.AddLine(myP(n), myP(n + 1))
            myPath.AddLine(myP(n + 1), myP(n + 2))
            myPath.CloseFigure()
            'ADD DIMENSIONS
            g.FillPath(Drawing.Brushes.Green, myPath)
            g.DrawPath(Drawing.Pens.Black, myPath)
            Dim str As String
            For i = 0 To n
                str = CStr(System.Math.Round(M(i), 2)) & MyI.UnitM
                ' Labels sit below positive points and above negative ones so they stay outside
                ' the filled shape.
                If M(i) > 0 Then
                    g.DrawString(str, MyFontLarge, Drawing.Brushes.Black, myP(i).X - 25, myP(i).Y + 5)
                ElseIf M(i) < 0 Then
                    g.DrawString(str, MyFontLarge, Drawing.Brushes.Black, myP(i).X - 25, myP(i).Y - 15)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Same as the Mxx diagram but plots -Myy, so positive Myy appears above the base line.
        ''' </summary>
        Public Sub DrawMomentDiagramsBeamYY(ByRef g As Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef yPlot As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef MyI As ProjectInformation)
            'This sub draws Single beam Diagram of moment of Section No
            Dim n As Integer = Load_Max.GetUpperBound(0)
            Dim M(n) As Double
            Dim Lpos(n) As Double
            Dim myP() As Point
            Dim i As Integer
            For i = 0 To n
                M(i) = -Load_Max(i).Myy
                Lpos(i) = (i + 1) * L / (n + 1) - 0.5 * L / (n + 1)
            Next
            Lpos(0) = 0
            Lpos(n) = L
            'convert to scale (meters)
            ReDim myP(n)
            For i = 0 To n
                myP(i).X = CInt(Xo + (Lpos(i) - MyI.Left) * SCL)
                myP(i).Y = CInt(Yo + yPlot + M(i) * SCLR)
            Next
            Dim myPath As New Drawing2D.GraphicsPath
            myPath.AddCurve(myP, 0.5)
            ReDim Preserve myP(n + 2)
            myP(n + 1).X = myP(n).X
            myP(n + 1).Y = Yo + yPlot
            myP(n + 2).Y = myP(n + 1).Y
            myP(n + 2).X = myP(0).X
            myPath.AddLine(myP(n), myP(n + 1))
            myPath.AddLine(myP(n + 1), myP(n + 2))
            myPath.CloseFigure()
            'ADD DIMENSIONS
            g.FillPath(Drawing.Brushes.Green, myPath)
            g.DrawPath(Drawing.Pens.Black, myPath)
            Dim str As String
            For i = 0 To n
                str = CStr(System.Math.Round(M(i), 2)) & MyI.UnitM
                If M(i) > 0 Then
                    g.DrawString(str, MyFontLarge, Drawing.Brushes.Black, myP(i).X - 25, myP(i).Y + 5)
                ElseIf M(i) < 0 Then
                    g.DrawString(str, MyFontLarge, Drawing.Brushes.Black, myP(i).X - 25, myP(i).Y - 15)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Same as the Mxx diagram but plots -Tzz, still labelled with the moment unit.
        ''' </summary>
        Public Sub DrawMomentDiagramsBeamTorsionZZ(ByRef g As Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef yPlot As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef MyI As ProjectInformation)
            'This sub draws Single beam Diagram of moment of Section No
            Dim n As Integer = Load_Max.GetUpperBound(0)
            Dim M(n) As Double
            Dim Lpos(n) As Double
            Dim myP() As Point
            Dim i As Integer
            For i = 0 To n
                M(i) = -Load_Max(i).Tzz
                Lpos(i) = (i + 1) * L / (n + 1) - 0.5 * L / (n + 1)
            Next
            Lpos(0) = 0
            Lpos(n) = L
            'convert to scale (meters)
            ReDim myP(n)
            For i = 0 To n
                myP(i).X = CInt(Xo + (Lpos(i) - MyI.Left) * SCL)
                myP(i).Y = CInt(Yo + yPlot + M(i) * SCLR)
            Next
            Dim myPath As New Drawing2D.GraphicsPath
            myPath.AddCurve(myP, 0.5)
            ReDim Preserve myP(n + 2)
            myP(n + 1).X = myP(n).X
            myP(n + 1).Y = Yo + yPlot
            myP(n + 2).Y = myP(n + 1).Y
            myP(n + 2).X = myP(0).X
            myPath.AddLine(myP(n), myP(n + 1))
            myPath.AddLine(myP(n + 1), myP(n + 2))
            myPath.CloseFigure()
            'ADD DIMENSIONS
            g.FillPath(Drawing.Brushes.Green, myPath)
            g.DrawPath(Drawing.Pens.Black, myPath)
            Dim str As String
            For i = 0 To n
                str = CStr(System.Math.Round(M(i), 2)) & MyI.UnitM
                If M(i) > 0 Then
                    g.DrawString(str, MyFontLarge, Drawing.Brushes.Black, myP(i).X - 25, myP(i).Y + 5)
                ElseIf M(i) < 0 Then
                    g.DrawString(str, MyFontLarge, Drawing.Brushes.Black, myP(i).X - 25, myP(i).Y - 15)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Draws four stacked column diagrams, each given a quarter of the height less 20 pixels:
        ''' Myy, the panel titled Mzz (which plots Mxx), Vyy and Vxx. Both moment panels share one
        ''' scale and both shear panels another, each set from the loads with a floor range of ±10.
        ''' </summary>
        Public Sub DrawMomentShearDiagramsColumns(ByRef g As Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef MomH As Integer, ByRef MyI As ProjectInformation)
            Dim sclM As Double
            Dim SclV As Double
            Dim x As Integer
            Dim y As Integer
            Dim str As String
            Dim myf As Font
            Dim xx As Integer
            Dim TH As Integer = 100
            Dim MomHcolumn As Integer = CInt(0.25 * MomH - 20)
            ' The moment scale covers Mxx and Myy together, which is why both moment panels can
            ' share it.
            sclM = DetermineResultScaleMoment(Load_Max, Load_Min, CInt(MomHcolumn), 10, -10)
            sclV = DetermineResultScaleShear(Load_Max, Load_Min, CInt(MomHcolumn), 10, -10)

            x = Yo
            y = CInt(MomH * 0.75 + 15)
            xx = CInt(Xo + 0.5 * (MyI.Right - MyI.Left) * SCL - 40)

            myf = New Font("Times New Roman", 12, FontStyle.Underline)
            str = "Moment Myy (" & MyI.UnitM & ")"
            g.DrawString(str, myf, Drawing.Brushes.Black, xx, x)
            ' Each base line lies half a panel below its title; later titles are placed one panel
            ' above the new base line.
            x = CInt(x + MomHcolumn * 0.5)
            Call DrawMomentDiagramsBeamYY(g, Xo, x, 0, SCL, sclM, MyI)
            x = CInt(x + (MomHcolumn + 20))
            str = "Moment Mzz (" & MyI.UnitM & ")"
            g.DrawString(str, myf, Drawing.Brushes.Black, xx, CInt(x - MomHcolumn))
            Call DrawMomentDiagramsBeamXX(g, Xo, x, 0, SCL, sclM, MyI)
            x = CInt(x + (MomHcolumn + 20))

            str = "Shear Vyy (" & MyI.UnitF & ")"
            g.DrawString(str, myf, Drawing.Brushes.Black, xx, CInt(x - MomHcolumn))
            Call DrawShearDiagramsBeamYY(g, Xo, x, 0, SCL, SclV, MyI)
            x = CInt(x + (MomHcolumn + 20))
            str = "Shear Vxx (" & MyI.UnitF & ")"
            g.DrawString(str, myf, Drawing.Brushes.Black, xx, CInt(x - MomHcolumn))
            Call DrawShearDiagramsBeamXX(g, Xo, x, 0, SCL, SclV, MyI)

        End Sub

        ''' <summary>
        ''' Returns pixels per moment unit so the largest moment of either sign uses half of Height:
        ''' with Height 100, a peak of 40 and a low of -10 the scale is 0.5 * min(100 / 40, 100 /
        ''' 10) = 1.25. Mxx and Myy of both arrays are scanned, and MMAX and MMIN act as floors on
        ''' the range.
        ''' </summary>
        Public Function DetermineResultScaleMoment(ByRef L1() As PointLoading, ByRef L2() As PointLoading, ByRef Height As Integer, ByRef MMAX As Double, ByRef MMIN As Double) As Double
            Dim SclMom As Double = 1
            Dim i As Integer
            Dim MomMax As Double = MMAX
            Dim MomMin As Double = MMIN
            ' The starting minimum is capped at 0, so MMIN cannot lift the lower end above zero.
            MomMin = Math.Min(MMIN, 0)
            If L1 Is Nothing = False Then
                For i = 0 To L1.GetUpperBound(0)
                    MomMax = Math.Max(MomMax, L1(i).Mxx)
                    MomMin = Math.Min(MomMin, L1(i).Mxx)
                    MomMax = Math.Max(MomMax, L1(i).Myy)
                    MomMin = Math.Min(MomMin, L1(i).Myy)
                Next
            End If
            If L2 Is Nothing = False Then
                For i = 0 To L2.GetUpperBound(0)
                    MomMax = Math.Max(MomMax, L2(i).Mxx)
                    MomMin = Math.Min(MomMin, L2(i).Mxx)
                    MomMax = Math.Max(MomMax, L2(i).Myy)
                    MomMin = Math.Min(MomMin, L2(i).Myy)
                Next
            End If
            ' Halving leaves room for the opposite sign, so positive and negative moments both fit
            ' in Height.
            SclMom = 0.5 * Math.Min(Height / Math.Abs(MomMax), Height / Math.Abs(MomMin))
            Return SclMom
        End Function
        ''' <summary>
        ''' Shear counterpart of DetermineResultScaleMoment: Vxx and Vyy of both arrays, with VMAX
        ''' and VMIN as floors, set the range, and the larger magnitude is fitted into half of
        ''' Height.
        ''' </summary>
        Public Function DetermineResultScaleShear(ByRef L1() As PointLoading, ByRef L2() As PointLoading, ByRef Height As Integer, ByRef VMAX As Double, ByRef VMIN As Double) As Double
            Dim SclV As Double = 1
            Dim i As Integer
            Dim ShearMax As Double = VMAX
            Dim ShearMin As Double = VMIN
            ' The same cap at 0 applies to the lower end.
            ShearMin = Math.Min(VMIN, 0)
            If L1 Is Nothing = False Then
                For i = 0 To L1.GetUpperBound(0)
                    ShearMax = Math.Max(ShearMax, L1(i).Vxx)
                    ShearMin = Math.Min(ShearMin, L1(i).Vyy)
                    ShearMax = Math.Max(ShearMax, L1(i).Vyy)
                    ShearMin = Math.Min(ShearMin, L1(i).Vxx)
                Next
            End If
            If L2 Is Nothing = False Then
                For i = 0 To L2.GetUpperBound(0)
                    ShearMax = Math.Max(ShearMax, L2(i).Vxx)
                    ShearMin = Math.Min(ShearMin, L2(i).Vyy)
                    ShearMax = Math.Max(ShearMax, L2(i).Vyy)
                    ShearMin = Math.Min(ShearMin, L2(i).Vxx)
                Next
            End If
            SclV = 0.5 * Math.Min(Height / Math.Abs(ShearMax), Height / Math.Abs(ShearMin))
            Return SclV
        End Function


        ''' <summary>
        ''' Plots Load_Max Vyy at the same point positions as the moment diagrams, as a dark cyan
        ''' shape with straight segments. Positive shear is drawn above the base line and labelled
        ''' above; negative below.
        ''' </summary>
        Public Sub DrawShearDiagramsBeamYY(ByRef g As Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef yPlot As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef MyI As ProjectInformation)
            Dim n As Integer = Load_Max.GetUpperBound(0)
            Dim V(n) As Double
            Dim Lpos(n) As Double
            Dim myP() As Point
            Dim i As Integer
            For i = 0 To n
                V(i) = Load_Max(i).Vyy
                Lpos(i) = (i + 1) * L / (n + 1) - 0.5 * L / (n + 1)
            Next
            Lpos(0) = 0
            Lpos(n) = L
            'convert to scale (meters)
            ReDim myP(n)
            For i = 0 To n
                myP(i).X = CInt(Xo + (Lpos(i) - MyI.Left) * SCL)
                ' Shear is subtracted, so positive values go above the base line, opposite to the
                ' moment diagrams.
                myP(i).Y = CInt(Yo + yPlot - V(i) * SCLR)
            Next
            Dim myPath As New Drawing2D.GraphicsPath
            ' Tension 0 joins the points with straight segments.
            myPath.AddCurve(myP, 0)
            ReDim Preserve myP(n + 2)
            myP(n + 1).X = myP(n).X
            myP(n + 1).Y = Yo + yPlot
            myP(n + 2).Y = myP(n + 1).Y
            myP(n + 2).X = myP(0).X
            myPath.AddLine(myP(n), myP(n + 1))
            myPath.AddLine(myP(n + 1), myP(n + 2))
            myPath.CloseFigure()
            'ADD DIMENSIONS
            g.FillPath(Drawing.Brushes.DarkCyan, myPath)
            g.DrawPath(Drawing.Pens.Black, myPath)
            Dim str As String
            For i = 0 To n
                str = CStr(System.Math.Round(V(i), 2)) & MyI.UnitF
                If V(i) > 0 Then
                    g.DrawString(str, MyFontLarge, Drawing.Brushes.Black, myP(i).X - 25, myP(i).Y - 15)
                ElseIf V(i) < 0 Then
                    g.DrawString(str, MyFontLarge, Drawing.Brushes.Black, myP(i).X - 25, myP(i).Y + 5)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Same as the Vyy diagram but for Vxx.
        ''' </summary>
        Public Sub DrawShearDiagramsBeamXX(ByRef g As Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef yPlot As Integer, ByRef SCL As Double, ByRef SCLR As Double, ByRef MyI As ProjectInformation)
            Dim n As Integer = Load_Max.GetUpperBound(0)
            Dim V(n) As Double
            Dim Lpos(n) As Double
            Dim myP() As Point
            Dim i As Integer
            For i = 0 To n
                V(i) = Load_Max(i).Vxx
                Lpos(i) = (i + 1) * L / (n + 1) - 0.5 * L / (n + 1)
            Next
            Lpos(0) = 0
            Lpos(n) = L
            'convert to scale (meters)
            ReDim myP(n)
            For i = 0 To n
                myP(i).X = CInt(Xo + (Lpos(i) - MyI.Left) * SCL)
                myP(i).Y = CInt(Yo + yPlot - V(i) * SCLR)
            Next
            Dim myPath As New Drawing2D.GraphicsPath
            myPath.AddCurve(myP, 0)
            ReDim Preserve myP(n + 2)
            myP(n + 1).X = myP(n).X
            myP(n + 1).Y = Yo + yPlot
            myP(n + 2).Y = myP(n + 1).Y
            myP(n + 2).X = myP(0).X
            myPath.AddLine(myP(n), myP(n + 1))
            myPath.AddLine(myP(n + 1), myP(n + 2))
            myPath.CloseFigure()
            'ADD DIMENSIONS
            g.FillPath(Drawing.Brushes.DarkCyan, myPath)
            g.DrawPath(Drawing.Pens.Black, myPath)
            Dim str As String
            For i = 0 To n
                str = CStr(System.Math.Round(V(i), 2)) & MyI.UnitF
                If V(i) > 0 Then
                    g.DrawString(str, MyFontLarge, Drawing.Brushes.Black, myP(i).X - 25, myP(i).Y - 15)
                ElseIf V(i) < 0 Then
                    g.DrawString(str, MyFontLarge, Drawing.Brushes.Black, myP(i).X - 25, myP(i).Y + 5)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Finds bending capacities about both axes at axial force Ntemp by building one detailed
        ''' section twice: at inclination 0 for MXcapBOT and MXcapTOP, then at π/2 for MYcapBot and
        ''' MYcapTOP. The same object is reused, so each envelope must be read before the next
        ''' SetFromConcreteSection rebuilds it. All four outputs start at 0.
        ''' </summary>
        Public Sub ReturnBendingCapacity_XX_YY(ByRef MySec As ConcreteSection, ByVal Ntemp As Double, ByRef IsBeamB As Boolean, ByRef MXcapTOP As Double, ByRef MXcapBOT As Double, ByRef MYcapTOP As Double, ByRef MYcapBot As Double, ByRef GeneralMode As Integer, ByRef CurrentConcreteCode As Integer, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyGeneralInfo As ProjectInformation)
            MXcapBOT = 0
            MXcapTOP = 0
            MYcapBot = 0
            MYcapTOP = 0
            Dim MatSteelPHI As Double = GFRP_DesignCode.Return_PHI_MAT(True, True)
            Dim MyDSec As New MOD_ConcreteDetailSection.ConcreteDetailedSection
            ' Inclination 0 gives the x-axis pair, read from the envelope at Ntemp.
            Call MyDSec.SetFromConcreteSection(MySec, 0, True, True, False, 0, IsBeamB, GeneralMode, MCONC, MREB, MyGeneralInfo)
            Call MyDSec.GenerateEnvelope(MREB, MCONC, MySec, ConcreteCodes(CurrentConcreteCode), MatSteelPHI, MyGeneralInfo, False, False, 0)
            Call MyDSec.DetermineAllowableMomentsFromEnvelope(MXcapBOT, MXcapTOP, Ntemp, False)
            ' Rebuilding at π/2 turns the section a quarter turn for the y-axis pair.
            Call MyDSec.SetFromConcreteSection(MySec, Math.PI / 2, True, True, False, 0, IsBeamB, GeneralMode, MCONC, MREB, MyGeneralInfo)
            Call MyDSec.GenerateEnvelope(MREB, MCONC, MySec, ConcreteCodes(CurrentConcreteCode), MatSteelPHI, MyGeneralInfo, False, False, 0)
            Call MyDSec.DetermineAllowableMomentsFromEnvelope(MYcapBot, MYcapTOP, Ntemp, False)

        End Sub
        Public Sub PassConcreteSectionDimensions(ByRef SEC As ConcreteSection)
            Dim i As Integer
            For i = 0 To Sections.GetUpperBound(0)
                Call SEC.CopyBasicDimensions(Sections(i))
                Sections(i).Type = SEC.Type
            Next
        End Sub
        ''' <summary>
        ''' Sets both end Z values from the joints, then lowers them by the detailed section's
        ''' top-to-PL distance divided by 1000: a joint at z = 3.0 with a distance of 500 gives 2.5.
        ''' An error, such as a bad joint index or missing DetailSec, jumps to the end, so P0.Z or
        ''' P1.Z may hold the joint value without the drop.
        ''' </summary>
        Public Sub PassNodeElevationsToTop(ByRef ND() As Joint)
            Dim H As Double
            On Error GoTo 100
            P0.Z = ND(Me.Node_index1).Joint_node.Z
            P1.Z = ND(Me.Node_index2).Joint_node.Z
            H = Me.DetailSec(0).ReturnDistanceTopToPL / 1000
            P0.Z += -H
            P1.Z += -H
            Exit Sub
100:
        End Sub
        ''' <summary>
        ''' Applies PassNodeElevationsToTop to every element of B; a Nothing list does nothing.
        ''' </summary>
        Public Sub PassNodeElevationsToBeams(ByRef B() As ConcreteElement, ByRef ND() As Joint)
            If B Is Nothing Then Exit Sub
            Dim i As Integer
            For i = 0 To B.GetUpperBound(0)
                Call B(i).PassNodeElevationsToTop(ND)
            Next
        End Sub
        ''' <summary>
        ''' Converts every stored length, load and area by the factors in U, and when DoRound is set
        ''' rounds the element lengths to U.rL decimals. Sections, resistances, nodes, load arrays,
        ''' named loads, stirrup positions, bar records and long bars each convert through their own
        ''' routine. Required areas and the non-critical stirrup spacing are scaled but not rounded
        ''' here, the spacing with the diameter factor U.D.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            Me.L *= U.L
            Me.Lcrit_Start *= U.L
            Me.Lcrit_End *= U.L
            Me.L_first_bar_Start *= U.L
            Me.L_first_bar_End *= U.L
            Me.L_offser_Start *= U.L
            Me.L_offset_End *= U.L
            ' Rounding follows scaling, so each length is rounded in the new unit.
            If DoRound Then
                L = Math.Round(L, U.rL)
                Lcrit_Start = Math.Round(Lcrit_Start, U.rL)
                Lcrit_End = Math.Round(Lcrit_End, U.rL)
                L_first_bar_Start = Math.Round(L_first_bar_Start, U.rL)
                L_first_bar_End = Math.Round(L_first_bar_End, U.rL)
                L_offser_Start = Math.Round(L_offser_Start, U.rL)
                L_offset_End = Math.Round(L_offset_End, U.rL)
            End If
            Dim i As Integer
            If Not Sections Is Nothing Then
                For i = 0 To Sections.GetUpperBound(0)
                    'Index=0 is START,1=Middle,2=END
                    Call Sections(i).ModifyUnits(U, DoRound)
                Next
            End If
            ' Temporary instances act only as converters for the Frame_Res and load arrays; the
            ' PointLoading helper skips a Nothing array.
            Dim fr As New MOD_Frame.Frame_External_Resistance
            Call fr.ModifyUnits(Frame_Res, U, DoRound)
            If P0 IsNot Nothing Then Call P0.ModifyUnits(U, DoRound)
            If P1 IsNot Nothing Then Call P1.ModifyUnits(U, DoRound)
            Dim pl As New PointLoading
            Call pl.ModifyUnits(Load_Min, U, DoRound)
            Call pl.ModifyUnits(load_Max, U, DoRound)
            If StartLoad_Min IsNot Nothing Then Call StartLoad_Min.ModifyUnits(U, DoRound)
            If StartLoad_Max IsNot Nothing Then Call StartLoad_Max.ModifyUnits(U, DoRound)
            If MiddleLoad_Min IsNot Nothing Then Call MiddleLoad_Min.ModifyUnits(U, DoRound)
            If MiddleLoad_Max IsNot Nothing Then Call MiddleLoad_Max.ModifyUnits(U, DoRound)
            If EndLoad_Min IsNot Nothing Then Call EndLoad_Min.ModifyUnits(U, DoRound)
            If EndLoad_max IsNot Nothing Then Call EndLoad_max.ModifyUnits(U, DoRound)
            ' Areas use their own factor U.A.
            As_required_start *= U.A
            As_required_middle *= U.A
            As_required_End *= U.A
            ' Stirrup positions convert as lengths and round to U.rL.
            Call UnitsConvertArray(ShearReinfPosition, U.L, U.rL, DoRound)
            ShearReinfSpacing_NotCritical *= U.D
            Call ModifyUnits_Rebar(Rmax, U, DoRound)
            Call ModifyUnits_Rebar(Rmin, U, DoRound)
            Call ModifyUnits_Rebar(RmaxTOP, U, DoRound)
            Call ModifyUnits_Rebar(RmaxBOT, U, DoRound)

            ' Long bars convert only once they have been built.
            If Not LongBars Is Nothing Then
                For i = 0 To LongBars.GetUpperBound(0)
                    Call ModifyUnits_LongBar(LongBars(i), U, DoRound)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Element kinds; ELEMENT_BEAM and ELEMENT_COLUMN elsewhere in this file refer to these,
        ''' since names are not case-sensitive.
        ''' </summary>
        Public Const Element_Beam As Integer = 0
        Public Const Element_Column As Integer = 1
        Public Const Element_Slab As Integer = 2
        ''' <summary>
        ''' Named section positions: left, middle and right for 0..2, and top 1, bottom 0.
        ''' </summary>
        Public Const Point_Left = 0
        Public Const Point_Middle = 1
        Public Const Point_Right = 2
        Public Const Point_Top = 1
        Public Const Point_Bottom = 0
        ''' <summary>
        ''' Layouts ReturnRequiredBars recognises for type 0 sections: corner bars only, or bars
        ''' distributed along the faces.
        ''' </summary>
        Public Const Reinf_Type_Corner As Integer = 0
        Public Const Reinf_Type_Continuous As Integer = 1
        ''' <summary>
        ''' An instance field, not a constant, so each element keeps its own layout; it is written
        ''' and read as Reinf_Type.
        ''' </summary>
        Public Column_Reinf_Type As Integer = Reinf_Type_Corner
    End Class
    ''' <summary>
    ''' Six internal force components at one point of an element, all starting at zero: moments
    ''' about x and y, torsion, two shears and axial force.
    ''' </summary>
    Public Class PointLoading
        Public Mxx As Double = 0
        Public Myy As Double = 0
        Public Tzz As Double = 0
        Public Vxx As Double = 0
        Public Vyy As Double = 0
        Public N As Double = 0
        Public Sub New()


        End Sub
        ''' <summary>
        ''' Copies the six components into P2's fields; the callers in this file pass an existing
        ''' object to receive them.
        ''' </summary>
        Public Sub CopyTo(ByVal P2 As PointLoading)
            If P2 Is Nothing Then P2 = New PointLoading
            P2.Mxx = Me.Mxx
            P2.Myy = Myy
            P2.Tzz = Tzz
            P2.Vxx = Vxx
            P2.Vyy = Vyy
            P2.N = N
        End Sub
        ''' <summary>
        ''' Returns the moment direction angle from FindAnglefromX, in radians or degrees; beams get
        ''' 0, and a zero moment also gives 0.
        ''' </summary>
        Public Function ReturnMomentIncline(ByVal IsDEG As Boolean, ByRef P_Type As Integer) As Double
            Dim D As Double
            ' With both moments zero FindAnglefromX is not called and the angle stays 0.
            If Mxx <> 0 Or Myy <> 0 Then
                D = Mod_Math.FindAnglefromX(Mxx, Myy, 0, 0)
            End If
            ' The beam override comes after the angle is found, so beams return 0 whatever their
            ' moments.
            If P_Type = ConcreteElement.Element_Beam Then D = 0
            If IsDEG = True Then D = D * (180 / Math.PI)
            Return D
        End Function
        ''' <summary>
        ''' Moments and torsion use the moment factor and rounding; shears and axial force use the
        ''' force factor and rounding.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            Mxx *= U.M
            Myy *= U.M
            Tzz *= U.M

            Vxx *= U.F
            Vyy *= U.F
            N *= U.F
            ' Rounding comes after scaling, so values are rounded in the new units.
            If DoRound = True Then
                Mxx = Math.Round(Mxx, U.rM)
                Myy = Math.Round(Myy, U.rM)
                Tzz = Math.Round(Tzz, U.rM)
                Vxx = Math.Round(Vxx, U.rF)
                Vyy = Math.Round(Vyy, U.rF)
                N = Math.Round(N, U.rF)
            End If
        End Sub
        ''' <summary>
        ''' Converts each entry that is not Nothing; a Nothing array is left alone.
        ''' </summary>
        Public Sub ModifyUnits(ByRef P() As PointLoading, ByRef U As UnitConversion, ByRef DoRound As Boolean)
            If P Is Nothing Then Exit Sub
            Dim i As Integer
            For i = 0 To P.GetUpperBound(0)
                If P(i) IsNot Nothing Then
                    Call P(i).ModifyUnits(U, DoRound)
                End If
            Next
        End Sub
    End Class


End Module
End Namespace
