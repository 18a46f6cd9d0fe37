' Models reinforced-concrete slabs: a section type holding thickness, cover, rebars, stirrup
' layers and material strengths, plus module routines that build default sections, copy sections,
' slabs and reinforcement bars, and write and read them as XML. The section writer emits each
' section element followed by sibling Rx and Ry elements, and the reader relies on that order to
' attach rebars to the section read just before them. Counts written to XML are array upper
' bounds, not lengths. Copy routines size the target's arrays and copy values field by field. Slab
' copying delegates to section copying and reinforcement copying.
Imports DeepEx2014.MOD_Concrete

Namespace DEEPEX2014
Partial Public Module MOD_RC_Slab

    ''' <summary>
    ''' Module-level description table; it is filled only when a caller passes it to
    ''' SetDefaultSlabReinfStrings, whose parameter has the same name and shadows it.
    ''' </summary>
    Public SlabReinforcementDescritions() As String

    ''' <summary>
    ''' Each description pairs by name with a Type code constant in Slab_Section, e.g.
    ''' Slab_Fixed_All_Str with Slab_Fixed_All (0); Type and TypeStr are always assigned together in
    ''' the code below.
    ''' </summary>
    Public Slab_Fixed_All_Str As String = "Slab with all edges fixed"
    Public Slab_Free_bot_Str As String = "Slab with bottom edge free"
    Public Slab_Free_right_Str As String = "Slab with right edge free"
    Public Slab_Free_top_Str As String = "Slab with top edge free"
    Public Slab_Free_left_Str As String = "Slab with left edge free"
    Public Slab_Free_right_bot_Str As String = "Slab with right and bottom edges free"
    Public Slab_Free_right_top_Str As String = "Slab with right and top edges free"
    Public Slab_Free_left_top_Str As String = "Slab with left and top edges free"
    Public Slab_Free_left_bot_Str As String = "Slab with left and bottom edges free"
    Public Slab_Free_top_bot_Str As String = "Slab with top and bottom edges free"
    Public Slab_Free_left_right_Str As String = "Slab with left and right edges free"
    Public Slab_Fixed_left_Str As String = "Slab with left edge fixed"
    Public Slab_Fixed_bot_Str As String = "Slab with bottom edge fixed"
    Public Slab_Fixed_right_Str As String = "Slab with right edge fixed"
    Public Slab_Fixed_top_Str As String = "Slab with top edge fixed"
    Public Slab_Free_All_Str As String = "Slab with all edges free"

    Public Sub SLAB_PopulateLanguageStrings()
    End Sub


#Region "Slabs' sections "


    Partial Public Class Slab_Section
        Public Name As String
        ''' <summary>
        ''' Holds one of the slab edge-condition codes 0 to 15 declared below; TypeStr carries the
        ''' matching text.
        ''' </summary>
        Public Type As Integer
        Public TypeStr As String
        Public Edge_Is_Fixed As Boolean

        Public h As Double
        Public d As Double
        Public Dx As Double       'Extra top or bottom reinf 
        Public Dy As Double       'Extra top or bottom reinf 
        Public Beff As Double     'Strip width
        ''' <summary>
        ''' Only element 0 of Rx and Ry is written to and read from XML, although Copy_Slab_Sections
        ''' copies every element.
        ''' </summary>
        Public Rx() As Rebar  'Rebars for X-direction
        Public Ry() As Rebar  'Rebars for Y-direction

        Public C As Double        'Concrete cover
        Public Fc As Double    'Mpa
        Public Fy As Double
        ''' <summary>
        ''' Fcd and Fyd are set to the same raw values as Fc and Fy wherever this file assigns them;
        ''' no factor is applied here.
        ''' </summary>
        Public Fcd As Double
        Public Fyd As Double
        Public ConcMatIndex As Integer
        Public RebarMatIndex As Integer

        ''' <summary>
        ''' All three stirrup arrays are kept as at least one element by
        ''' SlabResetReinforcementLayers_RC, which clamps negative sizes to zero.
        ''' </summary>
        Public S_add() As Double  'stirrups area (additional to S_x and S_y) - all around
        Public S_x() As Double    'stirrups in x direction
        Public S_y() As Double    'stirrups in y direction
        Public S_MaxPermitted As Double   'the maximum permitted area of stirrups Ast<4% Ac
        Public Direction As Integer  'Main direction of Reinforcement, may be X:1 Y:2 or Both: 0

        ''' <summary>
        ''' Per-edge state flags: 0 means the edge is fixed and 1 means it is free, for each of the
        ''' four edges.
        ''' </summary>
        Public Const Slab_Edge_Top_Fixed = 0
        Public Const Slab_Edge_Top_Free = 1
        Public Const Slab_Edge_Bot_Fixed = 0
        Public Const Slab_Edge_Bot_Free = 1
        Public Const Slab_Edge_Left_Fixed = 0
        Public Const Slab_Edge_Left_Free = 1
        Public Const Slab_Edge_Right_Fixed = 0
        Public Const Slab_Edge_Right_Free = 1

        ''' <summary>
        ''' Combined edge-condition codes stored in Type: 0 is all edges fixed, 1 to 4 one free
        ''' edge, 5 to 10 two free edges, 11 to 14 a single fixed edge, 15 all edges free.
        ''' </summary>
        Public Const Slab_Fixed_All = 0
        Public Const Slab_Free_bot = 1
        Public Const Slab_Free_right = 2
        Public Const Slab_Free_top = 3
        Public Const Slab_Free_left = 4

        Public Const Slab_Free_right_bot = 5
        Public Const Slab_Free_right_top = 6
        Public Const Slab_Free_left_top = 7
        Public Const Slab_Free_left_bot = 8
        Public Const Slab_Free_top_bot = 9
        Public Const Slab_Free_left_right = 10

        Public Const Slab_Fixed_left = 11
        Public Const Slab_Fixed_bot = 12
        Public Const Slab_Fixed_right = 13
        Public Const Slab_Fixed_top = 14

        Public Const Slab_Free_All = 15


        ''' <summary>
        ''' Builds a one-metre strip with all edges fixed and one rebar per direction taken from
        ''' Rebars(0). Strengths are read from Project3D.Concrete(0) and the first FT entry of
        ''' Project3D.RebarSteel(0), so both tables must already hold at least one entry before any
        ''' section is constructed.
        ''' </summary>
        Public Sub New()
            Name = "Slab Section"
            h = 20D / 100.0
            d = 150D
            C = 50D
            Beff = 1.0
            Type = Me.Slab_Fixed_All
            TypeStr = Slab_Fixed_All_Str

            ReDim Rx(0)
            Rx(0) = Rebars(0)
            Edge_Is_Fixed = True
            ReDim Ry(0)
            Ry(0) = Rebars(0)
            Dx = 0.0
            ReDim S_add(0)
            S_add(0) = 0
            ReDim S_x(0)
            S_x(0) = 0
            ReDim S_y(0)
            S_y(0) = 0

            Direction = 0
            RebarMatIndex = 0
            ConcMatIndex = 0
            Fc = Project3D.Concrete(Me.ConcMatIndex).fc
            Fy = Project3D.RebarSteel(Me.RebarMatIndex).FT(0)
            Fcd = Project3D.Concrete(Me.ConcMatIndex).fc
            Fyd = Project3D.RebarSteel(Me.RebarMatIndex).FT(0)

        End Sub


        ''' <summary>
        ''' Replaces SL with three new sections of thickness 15, 17 and 20, each with effective
        ''' depth equal to thickness minus the cover of 5, for example 15 - 5 = 10. Each rebar is
        ''' taken from Rebars at index Slab_Fixed_right, the constant 13. The Fy and Fyd values
        ''' assigned per section are overwritten by the final loop.
        ''' </summary>
        Public Sub SetDefaultSlabSectionsRC(ByRef SL() As Slab_Section)
            ReDim SL(2)
            For i = 0 To 2
                SL(i) = New Slab_Section
                SL(i).RebarMatIndex = 1
            Next i

            SL(0).Name = "Slab section: h= 15cm"
            SL(0).h = 15.0
            SL(0).d = 10.0
            SL(0).C = 5.0
            SL(0).Beff = 1.0
            SL(0).Dx = 0
            SL(0).Dy = 0
            SL(0).Edge_Is_Fixed = True
            SL(0).Type = Me.Slab_Fixed_All
            SL(0).TypeStr = Slab_Fixed_All_Str
            SL(0).Direction = 0

            ReDim SL(0).Rx(0)
            SL(0).Rx(0) = Rebars(Slab_Fixed_right)
            ReDim SL(0).Ry(0)
            SL(0).Ry(0) = Rebars(Slab_Fixed_right)
            ReDim SL(0).S_add(0)
            SL(0).S_add(0) = 0
            ReDim SL(0).S_x(0)
            SL(0).S_x(0) = 0
            ReDim SL(0).S_y(0)
            SL(0).S_y(0) = 0

            SL(0).ConcMatIndex = 0
            SL(0).Fc = Project3D.Concrete(SL(0).ConcMatIndex).fc
            SL(0).Fy = Project3D.RebarSteel(SL(0).RebarMatIndex).FT(0)
            SL(0).Fcd = Project3D.Concrete(SL(0).ConcMatIndex).fc
            SL(0).Fyd = Project3D.RebarSteel(SL(0).RebarMatIndex).FT(0)

            SL(1).Name = "Slab section: h= 17cm"
            SL(1).h = 17.0
            SL(1).d = 12.0
            SL(1).C = 5.0
            SL(1).Beff = 1.0
            SL(1).Edge_Is_Fixed = True
            SL(1).Type = Me.Slab_Fixed_All
            SL(1).TypeStr = Slab_Fixed_All_Str
            SL(1).Direction = 0

            ReDim SL(1).Rx(0)
            SL(1).Rx(0) = Rebars(Slab_Fixed_right)
            ReDim SL(1).Ry(0)
            SL(1).Ry(0) = Rebars(Slab_Fixed_right)
            ReDim SL(1).S_add(0)
            SL(1).S_add(0) = 0
            ReDim SL(1).S_x(0)
            SL(1).S_x(0) = 0
            ReDim SL(1).S_y(0)
            SL(1).S_y(0) = 0

            SL(1).ConcMatIndex = 0
            ' The strengths of SL(1) and SL(2) are looked up through SL(0)'s material indexes,
            ' which hold the same values at this point (concrete 0, steel 1).
            SL(1).Fc = Project3D.Concrete(SL(0).ConcMatIndex).fc
            SL(1).Fy = Project3D.RebarSteel(SL(0).RebarMatIndex).FT(0)
            SL(1).Fcd = Project3D.Concrete(SL(0).ConcMatIndex).fc
            SL(1).Fyd = Project3D.RebarSteel(SL(0).RebarMatIndex).FT(0)

            SL(2).Name = "Slab section: h= 20cm"
            SL(2).h = 20.0
            SL(2).d = 15.0
            SL(2).C = 5.0
            SL(2).Beff = 1.0
            SL(2).Type = Me.Slab_Fixed_All
            SL(2).TypeStr = Slab_Fixed_All_Str
            SL(2).Direction = 0

            ReDim SL(2).Rx(0)
            SL(2).Rx(0) = Rebars(Slab_Fixed_right)
            ReDim SL(2).Ry(0)
            SL(2).Ry(0) = Rebars(Slab_Fixed_right)
            ReDim SL(2).S_add(0)
            SL(2).S_add(0) = 0
            ReDim SL(2).S_x(0)
            SL(2).S_x(0) = 0
            ReDim SL(2).S_y(0)
            SL(2).S_y(0) = 0

            SL(2).Edge_Is_Fixed = True
            SL(2).ConcMatIndex = 0
            SL(2).Fc = Project3D.Concrete(SL(0).ConcMatIndex).fc
            SL(2).Fy = Project3D.RebarSteel(SL(0).RebarMatIndex).FT(0)
            SL(2).Fcd = Project3D.Concrete(SL(0).ConcMatIndex).fc
            SL(2).Fyd = Project3D.RebarSteel(SL(0).RebarMatIndex).FT(0)

            ' The steel index becomes the smaller of 2 and the steel table's upper bound. For
            ' example, a table of two steels (upper bound 1) gives index 1, and a table of five
            ' steels gives index 2. Fy and Fyd are then read again for that index.
            For i = 0 To SL.GetUpperBound(0)
                SL(i).RebarMatIndex = Math.Min(2, Project3D.RebarSteel.GetUpperBound(0))
                SL(i).Fy = Project3D.RebarSteel(SL(i).RebarMatIndex).FT(0)
                SL(i).Fyd = Project3D.RebarSteel(SL(i).RebarMatIndex).FT(0)
            Next i

        End Sub

        ''' <summary>
        ''' Writes only the scalar fields inside a Slab_Section element. The rebars are written
        ''' afterwards as sibling elements by WriteRebarsOfSlabsToXML, and the stirrup arrays are
        ''' not written. CStr formats numbers and booleans with the current culture.
        ''' </summary>
        Public Sub WriteSlabSectionToXML(ByRef x As Xml.XmlWriter, ByRef id As String)

            x.WriteStartElement("Slab_Section")
            x.WriteAttributeString("id", id)
            x.WriteElementString("Name", Name)

            x.WriteElementString("Type", CStr(Type))
            x.WriteElementString("TypeString", TypeStr)
            x.WriteElementString("Edge_Is_Fixed", CStr(Edge_Is_Fixed))

            x.WriteElementString("h", CStr(h))
            x.WriteElementString("d", CStr(d))

            x.WriteElementString("Dx", CStr(Dx))
            x.WriteElementString("Dy", CStr(Dy))
            x.WriteElementString("Beff", CStr(Beff))

            x.WriteElementString("C", CStr(C))
            x.WriteElementString("Fc", CStr(Fc))
            x.WriteElementString("Fy", CStr(Fy))
            x.WriteElementString("Fcd", CStr(Fcd))
            x.WriteElementString("Fyd", CStr(Fyd))

            x.WriteElementString("ConcMatIndex", CStr(ConcMatIndex))
            x.WriteElementString("RebarMatIndex", CStr(RebarMatIndex))

            x.WriteEndElement()

        End Sub

    End Class

    ''' <summary>
    ''' Writes an element with id "All" that holds the section upper bound and then, for each
    ''' section, its Slab_Section element followed by its Rx and Ry elements. For example, three
    ''' sections are written as Number_of_Slab_Sections = 2. When the array is Nothing, the writer
    ''' stores -1 and closes the element at once.
    ''' </summary>
    Sub WriteSlabSectionsToXML(ByRef x As Xml.XmlWriter, ByRef id As String, ByRef Sections_Slabs() As Slab_Section)

        Dim i As Integer
        Dim N As Integer
        x.WriteStartElement("Slab_Sections")
        x.WriteAttributeString("id", "All")
        If Sections_Slabs Is Nothing Then
            N = -1
        Else
            N = Sections_Slabs.GetUpperBound(0)
        End If

        x.WriteElementString("Number_of_Slab_Sections", CStr(N))
        If N < 0 Then
            x.WriteEndElement()
            Exit Sub
        End If

        For i = 0 To N
            Sections_Slabs(i).WriteSlabSectionToXML(x, i)
            WriteRebarsOfSlabsToXML(x, i, Sections_Slabs(i))
        Next
        x.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Rebuilds SC from the element written by WriteSlabSectionsToXML. The count element must come
    ''' first because it sizes SC as upper bound N, and each Slab_Section element fills the next
    ''' slot. Rx and Ry elements load into element 0 of the most recently read section. On Error
    ''' Resume Next makes any failing step, such as a section element arriving before the count,
    ''' skip silently. A stored -1 leaves SC as an empty array.
    ''' </summary>
    Sub ReadSlabSectionsXML(ByRef xL As Xml.XmlNode, ByRef SC() As Slab_Section, ByRef MyVER As Double)

        On Error Resume Next
        Dim xnod As Xml.XmlNode
        Dim N As Integer
        Dim i As Integer = -1
        SC = Nothing
        For Each xnod In xL.ChildNodes
            Select Case xnod.LocalName
                Case "Number_of_Slab_Sections"
                    N = CInt(xnod.InnerText)
                    ReDim SC(N)
                Case "Slab_Section"
                    i += 1
                    SC(i) = New Slab_Section
                    SC(i).ReadSlabSectionXML(xnod, MyVER)

                Case "Rx"
                    ReadRebarsXML(xnod, SC(i).Rx(0))
                Case "Ry"
                    ReadRebarsXML(xnod, SC(i).Ry(0))
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Wraps element 0 of each rebar array in its own Rx or Ry element and passes ids 0 and 1 to
    ''' WriteRebarToXML. These element names are the ones ReadSlabSectionsXML matches.
    ''' </summary>
    Sub WriteRebarsOfSlabsToXML(ByRef x As Xml.XmlWriter, ByRef id As String, ByRef SC As Slab_Section)
        x.WriteStartElement("Rx")
        x.WriteAttributeString("id", "All")
        WriteRebarToXML(x, 0, SC.Rx(0), "Rebar_steel")

        x.WriteEndElement()

        x.WriteStartElement("Ry")
        x.WriteAttributeString("id", "All")
        WriteRebarToXML(x, 1, SC.Ry(0), "Rebar_steel")
        x.WriteEndElement()

    End Sub


    ''' <summary>
    ''' Makes S2 a copy of S1. If any of S1's stirrup arrays is missing, GetUpperBound throws, all
    ''' three sizes fall back to zero, and S1 itself is resized to one-element arrays so the copy
    ''' loops below can index it. S2's stirrup arrays are then sized to match before the values are
    ''' copied.
    ''' </summary>
    Sub Copy_Slab_Sections(ByRef S1 As Slab_Section, ByRef S2 As Slab_Section)

        Dim i As Integer
        Dim nx_add_up As Integer
        Dim nXFD_UP As Integer
        Dim nyFD_UP As Integer

        Try
            nx_add_up = S1.S_add.GetUpperBound(0)
            nXFD_UP = S1.S_x.GetUpperBound(0)
            nyFD_UP = S1.S_y.GetUpperBound(0)
        Catch ex As Exception
            nx_add_up = 0
            nXFD_UP = 0
            nyFD_UP = 0
            SlabResetReinforcementLayers_RC(S1, 0, 0, 0)
        End Try
        SlabResetReinforcementLayers_RC(S2, nx_add_up, nXFD_UP, nyFD_UP)

        S2.Name = S1.Name
        S2.Type = S1.Type
        S2.h = S1.h
        S2.d = S1.d
        S2.C = S1.C
        S2.Beff = S1.Beff
        S2.Dx = S1.Dx
        S2.Dy = S1.Dy
        S2.Direction = S1.Direction
        S2.Edge_Is_Fixed = S1.Edge_Is_Fixed
        S2.Type = S1.Type
        S2.TypeStr = S1.TypeStr


        If S1.Rx Is Nothing Then
            S2.Rx = Nothing
        Else
            ' The rebar arrays are recreated at S1's length and filled field by field (D, Ast,
            ' Standard, Name), instead of assigning S1's array to S2.
            Dim nRx_up As Integer = S1.Rx.GetUpperBound(0)
            ReDim S2.Rx(nRx_up)
            For i = 0 To nRx_up
                S2.Rx(i).D = S1.Rx(i).D
                S2.Rx(i).Ast = S1.Rx(i).Ast
                S2.Rx(i).Standard = S1.Rx(i).Standard
                S2.Rx(i).Name = S1.Rx(i).Name
            Next
        End If

        If S1.Ry Is Nothing Then
            S2.Ry = Nothing
        Else
            Dim nRy_up As Integer = S1.Ry.GetUpperBound(0)
            ReDim S2.Ry(nRy_up)
            For i = 0 To nRy_up
                S2.Ry(i).D = S1.Ry(i).D
                S2.Ry(i).Ast = S1.Ry(i).Ast
                S2.Ry(i).Standard = S1.Ry(i).Standard
                S2.Ry(i).Name = S1.Ry(i).Name
            Next
        End If

        For i = 0 To nx_add_up
            S2.S_add(i) = S1.S_add(i)
        Next
        For i = 0 To nXFD_UP
            S2.S_x(i) = S1.S_x(i)
        Next
        For i = 0 To nyFD_UP
            S2.S_y(i) = S1.S_y(i)
        Next
        S2.RebarMatIndex = S1.RebarMatIndex
        S2.ConcMatIndex = S1.ConcMatIndex
        S2.Fc = S1.Fc
        S2.Fy = S1.Fy
        S2.Fcd = S1.Fcd
        S2.Fyd = S1.Fyd

    End Sub

    ''' <summary>
    ''' Clamps each requested upper bound to at least zero and writes the clamped value back through
    ''' ByRef. For example, n_add = -3 becomes 0 and yields a one-element array. ReDim Preserve
    ''' keeps existing values up to the new bound and creates the array when it was Nothing.
    ''' </summary>
    Sub SlabResetReinforcementLayers_RC(ByRef S As Slab_Section, ByRef n_add As Integer, ByRef nX As Integer, ByRef nY As Integer)

        n_add = Math.Max(n_add, 0)
        nX = Math.Max(nX, 0)
        nY = Math.Max(nY, 0)
        ReDim Preserve S.S_add(n_add)
        ReDim Preserve S.S_x(nX)
        ReDim Preserve S.S_y(nY)

    End Sub
#End Region ' End of Slabs' sections

#Region "SLabs "


    ''' <summary>
    ''' Writes the global Elements_Slabs array under a Slabs element with Number_of_Slabs as its
    ''' upper bound, or -1 when the array is Nothing. Unlike the section writer, this element gets
    ''' no id attribute.
    ''' </summary>
    Sub WriteSlabsToXML(ByRef x As Xml.XmlWriter, ByRef id As String)
        Dim i As Integer
        Dim N As Integer
        x.WriteStartElement("Slabs")
        If Elements_Slabs Is Nothing Then
            N = -1
        Else
            N = Elements_Slabs.GetUpperBound(0)
        End If
        x.WriteElementString("Number_of_Slabs", CStr(N))
        If N < 0 Then
            x.WriteEndElement()
            Exit Sub
        End If

        For i = 0 To N
            Elements_Slabs(i).WriteSlabToXML(x, i)
        Next
        x.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Mirrors WriteSlabsToXML: the count element sizes SC, and each Slab element fills the next
    ''' slot through Slab_RC.ReadSlabXML. Errors are skipped silently by On Error Resume Next.
    ''' </summary>
    Sub ReadSlabsXML(ByRef xL As Xml.XmlNode, ByRef SC() As Slab_RC)

        On Error Resume Next
        Dim xnod As Xml.XmlNode
        Dim N As Integer
        Dim i As Integer = -1
        SC = Nothing
        For Each xnod In xL.ChildNodes
            Select Case xnod.LocalName
                Case "Number_of_Slabs"
                    N = CInt(xnod.InnerText)
                    ReDim SC(N)
                Case "Slab"
                    i += 1
                    SC(i) = New Slab_RC
                    SC(i).ReadSlabXML(xnod)

            End Select
        Next


    End Sub

    ''' <summary>
    ''' Copies slab S1 into S2. S1.Sections and the four result arrays must not be Nothing, because
    ''' their upper bounds are read without checks. Each section is copied into a new Slab_Section,
    ''' and the reinforcement bars go through Copy_Slab_Reinforcements.
    ''' </summary>
    Sub Copy_Slab_RC(ByRef S1 As Slab_RC, ByRef S2 As Slab_RC)

        Dim i As Integer
        Dim nS As Integer


        S2.Type = S1.Type
        S2.Lx = S1.Lx
        S2.Ly = S1.Ly
        S2.Loads_Defined_Slab = S1.Loads_Defined_Slab
        nS = S1.Sections.GetUpperBound(0)

        S2.Node_index1 = S1.Node_index1
        S2.Node_index2 = S1.Node_index2
        S2.Node_index3 = S1.Node_index3
        S2.Node_index4 = S1.Node_index4

        S2.X_Edges = S1.X_Edges
        S2.Y_Edges = S1.Y_Edges
        S2.MainDirection = S1.MainDirection
        S2.Sec_Index = S1.Sec_Index

        ReDim S2.Sections(nS)
        For i = 0 To nS
            S2.Sections(i) = New Slab_Section
            Copy_Slab_Sections(S1.Sections(i), S2.Sections(i))
        Next
        Copy_Slab_Reinforcements(S1.Slab_Reinf, S2.Slab_Reinf)

        S2.IsCalculated = S1.IsCalculated

        ' Mx, Myy, Vx and Vy are copied into S2's existing arrays without resizing them, so S2's
        ' arrays must already be at least as long as S1's.
        Dim nMx As Integer = S1.Mx.GetUpperBound(0)
        Dim nMyy As Integer = S1.Myy.GetUpperBound(0)
        Dim nVx As Integer = S1.Vx.GetUpperBound(0)
        Dim nVy As Integer = S1.Vy.GetUpperBound(0)

        For i = 0 To nMx
            S2.Mx(i) = S1.Mx(i)
        Next
        For i = 0 To nMyy
            S2.Myy(i) = S1.Myy(i)
        Next
        For i = 0 To nVx
            S2.Vx(i) = S1.Vx(i)
        Next
        For i = 0 To nVy
            S2.Vy(i) = S1.Vy(i)
        Next


        ' Always rebuilds exactly four corner points as new Node3D objects and copies their
        ' coordinates; S1.Points must hold at least four entries.
        ReDim S2.Points(3)
        For i = 0 To 3
            S2.Points(i) = New Node3D
            S2.Points(i).X = S1.Points(i).X
            S2.Points(i).Y = S1.Points(i).Y
            S2.Points(i).Z = S1.Points(i).Z
        Next

    End Sub


#End Region ' End of Slabs

#Region "Slab reinforcements"

    ''' <summary>
    ''' Resizes the passed array to eight entries: indexes 0 and 1 are X-direction straight and
    ''' inclined bars, 2 and 3 the Y-direction ones, and 4 to 7 extra bars on the top, bottom, left
    ''' and right edges.
    ''' </summary>
    Public Sub SetDefaultSlabReinfStrings(ByRef SlabReinforcementDescritions() As String)
        ReDim SlabReinforcementDescritions(7)

        SlabReinforcementDescritions(0) = "X-Direction straight reinforcement"
        SlabReinforcementDescritions(1) = "X-Direction inclined reinforcement"
        SlabReinforcementDescritions(2) = "Y-Direction straight reinforcement"
        SlabReinforcementDescritions(3) = "Y-Direction inclined reinforcement"
        SlabReinforcementDescritions(4) = "Extra reinforcement on top edge (Y-Direction)"
        SlabReinforcementDescritions(5) = "Extra reinforcement on bottom edge (Y-Direction)"
        SlabReinforcementDescritions(6) = "Extra reinforcement on left edge (X-Direction)"
        SlabReinforcementDescritions(7) = "Extra reinforcement on right edge (X-Direction)"

    End Sub

    ''' <summary>
    ''' Copies every field of one bar, rebuilding the Points array with new Node3D objects filled
    ''' through Copy_Node3DC; SR1.Points must not be Nothing.
    ''' </summary>
    Sub Copy_SL_Reinf(ByRef SR1 As Slab_Reinforcement, SR2 As Slab_Reinforcement)
        Dim i As Integer, n As Integer

        SR2.R = SR1.R
        SR2.L1 = SR1.L1
        SR2.L2 = SR1.L2
        SR2.L3 = SR1.L3
        SR2.L4 = SR1.L4
        SR2.L5 = SR1.L5
        SR2.L = SR1.L
        SR2.Group = SR1.Group

        n = SR1.Points.GetUpperBound(0)
        ReDim SR2.Points(n)
        For i = 0 To n
            SR2.Points(i) = New Node3D
            Copy_Node3DC(SR1.Points(i), SR2.Points(i))
        Next
        SR2.Is_Inclined = SR1.Is_Inclined
        SR2.Dist = SR1.Dist
        SR2.Distanse = SR1.Distanse
        SR2.Is_Extra = SR1.Is_Extra
        SR2.IsDefined = SR1.IsDefined
        SR2.Is_X_direction = SR1.Is_X_direction
        SR2.Place = SR1.Place
        SR2.Is_main = SR1.Is_main


    End Sub

    ''' <summary>
    ''' Replaces SR2 with a new array of SR1's length whose entries are new bars copied one at a
    ''' time; SR1 must not be Nothing.
    ''' </summary>
    Sub Copy_Slab_Reinforcements(ByRef SR1() As Slab_Reinforcement, ByRef SR2() As Slab_Reinforcement)
        Dim i As Integer, n As Integer
        n = SR1.GetUpperBound(0)
        ReDim SR2(n)
        For i = 0 To n
            SR2(i) = New Slab_Reinforcement
            Copy_SL_Reinf(SR1(i), SR2(i))
        Next

    End Sub

    ''' <summary>
    ''' For each distinct group found among X-direction bars, counts how many bars in the whole list
    ''' carry that Group value, and does the same for Y-direction groups. The counting loop compares
    ''' Group alone, not direction. For example, X bars in groups 1, 1 and 2 give a count array of
    ''' [2, 1] when no Y bar uses groups 1 or 2. When no bar of a direction exists, that direction's
    ''' output array is left unchanged.
    ''' </summary>
    Sub CreatNumberOfIdenticalBarsArray(ByRef SlabReinfs() As Slab_Reinforcement, ByRef N_Bars_X_Array() As Integer, ByRef N_Bars_Y_Array() As Integer)

        Dim i As Integer
        Dim j As Integer
        Dim mX As Integer
        Dim Groups_X() As Integer = Nothing
        Dim Groups_Y() As Integer = Nothing
        CreateGroupArrays(SlabReinfs, Groups_X, Groups_Y)

        mX = SlabReinfs.GetUpperBound(0)
        If Groups_X IsNot Nothing Then
            Dim gx_up As Integer = Groups_X.GetUpperBound(0)
            ReDim N_Bars_X_Array(gx_up)

            For j = 0 To gx_up
                N_Bars_X_Array(j) = 0
                For i = 0 To mX
                    If SlabReinfs(i).Group = Groups_X(j) Then
                        N_Bars_X_Array(j) += 1
                    End If
                Next
            Next
        End If


        If Groups_Y IsNot Nothing Then
            Dim gy_UP As Integer = Groups_Y.GetUpperBound(0)
            ReDim N_Bars_Y_Array(gy_UP)
            For j = 0 To gy_UP
                N_Bars_Y_Array(j) = 0
                For i = 0 To mX
                    If SlabReinfs(i).Group = Groups_Y(j) Then
                        N_Bars_Y_Array(j) += 1
                    End If
                Next
            Next
        End If


    End Sub

    ''' <summary>
    ''' Appends each bar's Group to the X list when Is_X_direction is set and to the Y list
    ''' otherwise, growing the list by one slot per bar. Duplicates are then passed through
    ''' Array_removeDuplicates. When SlabReinfs is Nothing, both lists are left as passed in.
    ''' </summary>
    Sub CreateGroupArrays(ByRef SlabReinfs() As Slab_Reinforcement, ByRef X_dir_Groups() As Integer, ByRef Y_dir_groups() As Integer)

        Dim i As Integer, n As Integer
        Dim NgX As Integer = -1
        Dim NgY As Integer = -1

        If SlabReinfs Is Nothing Then Exit Sub
        n = SlabReinfs.GetUpperBound(0)
        For i = 0 To n
            If SlabReinfs(i).Is_X_direction Then
                NgX += 1
                ReDim Preserve X_dir_Groups(NgX)
                X_dir_Groups(NgX) = SlabReinfs(i).Group

            Else
                NgY += 1
                ReDim Preserve Y_dir_groups(NgY)
                Y_dir_groups(NgY) = SlabReinfs(i).Group

            End If
        Next
        If X_dir_Groups IsNot Nothing Then

            Array_removeDuplicates(X_dir_Groups)
        End If
        If Y_dir_groups IsNot Nothing Then

            Array_removeDuplicates(Y_dir_groups)
        End If

    End Sub
    ''' <summary>
    ''' Copies only the three coordinates, so N2 must already exist.
    ''' </summary>
    Sub Copy_Node3DC(ByRef N1 As Node3D, ByRef N2 As Node3D)
        N2.X = N1.X
        N2.Y = N1.Y
        N2.Z = N1.Z
    End Sub
#End Region ' End of slab reinforcements


End Module


End Namespace
