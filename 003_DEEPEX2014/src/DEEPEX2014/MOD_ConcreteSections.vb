' Saves and restores concrete-section reinforcement as XML, and copies one section into another.
' Each writer opens an element, writes an upper-bound count (-1 for none), then one child per
' item, and closes the element. Each reader walks child nodes by local name, so element order
' matters only where a later element fills an object that an earlier one created. The section
' writer walks the shared Sections_Beams and Sections_Columns arrays. CopySections relies on
' ConcElResetReinforcementLayers to size the top and bottom layer arrays before filling them, and
' it also trims and updates the source section.
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_ConcreteElements

Namespace DEEPEX2014
Partial Public Module MOD_ConcreteSections
    ''' <summary>
    ''' Integer placement codes, exposed as public constants so callers can compare stored placement
    ''' values against names rather than bare numbers.
    ''' </summary>
    Public Const PLACE_REBARS_ALWAYS As Integer = 0
    Public Const PLACE_REBARS_MIDDLE As Integer = 1
    Public Const PLACE_REBARS_ENDS As Integer = 2

    ''' <summary>
    ''' "Number" holds the upper bound, not the count: three sets give Number 2 and IDs 0, 1 and 2,
    ''' while a Nothing array gives -1 and no children.
    ''' </summary>
    Public Sub WriteReinforcementSetsToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef R() As ReinforcementSet)
        wn.WriteStartElement(GENNAME)
        wn.WriteAttributeString("ID", ID)
        Dim N As Integer = -1
        If Not (R Is Nothing) Then
            N = R.GetUpperBound(0)
        End If
        wn.WriteElementString("Number", CStr(N))
        If N >= 0 Then
            For i As Integer = 0 To N
                WriteReinforcementSetToXML(wn, "ReinforcementSet", i, R(i))
            Next i
        End If
        wn.WriteEndElement()        'reinfsets
    End Sub
    ''' <summary>
    ''' Writes the same layout as the array overload, so a file written from a list can be read by
    ''' either reader.
    ''' </summary>
    Public Sub WriteReinforcementSetsToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef R As List(Of ReinforcementSet))
        wn.WriteStartElement(GENNAME)
        wn.WriteAttributeString("ID", ID)
        Dim N As Integer = -1
        If Not (R Is Nothing) Then
            N = R.Count - 1
        End If
        wn.WriteElementString("Number", CStr(N))
        If N >= 0 Then
            For i As Integer = 0 To N
                WriteReinforcementSetToXML(wn, "ReinforcementSet", i, R(i))
            Next i
        End If
        wn.WriteEndElement()        'reinfsets
    End Sub
    ''' <summary>
    ''' The rebar is nested under an "R" element, and every other field is written as a text
    ''' element; the reader matches by name, so this order is not needed for reading.
    ''' </summary>
    Public Sub WriteReinforcementSetToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef R As ReinforcementSet)
        wn.WriteStartElement(GENNAME)
        wn.WriteAttributeString("ID", ID)
        WriteRebarToXML(wn, "R", R.R, "R")
        wn.WriteElementString("N", CStr(R.N))
        wn.WriteElementString("C", CStr(R.C))
        wn.WriteElementString("Ast", CStr(R.Ast))
        wn.WriteElementString("UseSpacing", CStr(R.UseSpacing))
        wn.WriteElementString("Space", CStr(R.Space))
        wn.WriteElementString("Placement", CStr(R.Placement))
        wn.WriteElementString("L1", CStr(R.L1))
        wn.WriteElementString("L2", CStr(R.L2))
        wn.WriteElementString("OffsetX", CStr(R.OffsetX))
        wn.WriteElementString("Use", CStr(R.Use))
        wn.WriteEndElement()        'reinfses
    End Sub
    ''' <summary>
    ''' Number must come before any ReinforcementSet element, because it sizes the array that the
    ''' sets are read into; a Number of -1 leaves R as Nothing.
    ''' </summary>
    Public Sub ReadReinforcementSetsFromXML(ByRef w As System.Xml.XmlNodeList, ByRef R() As ReinforcementSet)
        R = Nothing
        Dim N, i As Integer
        i = -1
        For Each xL As System.Xml.XmlNode In w
            Select Case xL.LocalName
                ' ReDim R(N) makes N+1 empty slots, so the next reader call has to create each
                ' set.
                Case "Number" : N = CInt(xL.InnerText) : If N >= 0 Then ReDim R(N)
                ' R(i) is passed ByRef, so the set that ReadReinforcementSetFromXML creates for a
                ' Nothing slot is stored back into the array.
                Case "ReinforcementSet" : i += 1 : ReadReinforcementSetFromXML(xL.ChildNodes, R(i))
            End Select
        Next xL
    End Sub
    ''' <summary>
    ''' The list overload ignores Number and takes its length from the ReinforcementSet elements
    ''' themselves; R must already exist because it is cleared first.
    ''' </summary>
    Public Sub ReadReinforcementSetsFromXML(ByRef w As System.Xml.XmlNodeList, ByRef R As List(Of ReinforcementSet))
        R.Clear()
        Dim N As Integer
        N = -1
        For Each xL As System.Xml.XmlNode In w
            Select Case xL.LocalName
                Case "Number"
                Case "ReinforcementSet"
                    N += 1
                    Dim t As New ReinforcementSet()
                    ReadReinforcementSetFromXML(xL.ChildNodes, t)
                    R.Add(t)
            End Select
        Next xL
    End Sub
    ''' <summary>
    ''' Creates the set when it is Nothing; any field missing from the XML keeps the value the set
    ''' already had.
    ''' </summary>
    Public Sub ReadReinforcementSetFromXML(ByRef w As System.Xml.XmlNodeList, ByRef R As ReinforcementSet)
        If R Is Nothing Then R = New ReinforcementSet()
        For Each xL As System.Xml.XmlNode In w
            Select Case xL.LocalName
                Case "R" : ReadRebarXML(xL, R.R)
                Case "N" : R.N = CDbl(xL.InnerText)
                Case "C" : R.C = CDbl(xL.InnerText)

                Case "Ast" : R.Ast = CDbl(xL.InnerText)
                Case "UseSpacing" : R.UseSpacing = CBool(xL.InnerText)
                Case "Space" : R.Space = CDbl(xL.InnerText)
                Case "Placement" : R.Placement = CInt(xL.InnerText)
                Case "L1" : R.L1 = CDbl(xL.InnerText)
                Case "L2" : R.L2 = CDbl(xL.InnerText)
                Case "OffsetX" : R.OffsetX = CDbl(xL.InnerText)
                Case "Use" : R.Use = CBool(xL.InnerText)
            End Select
        Next xL
    End Sub


    ''' <summary>
    ''' Beams and columns go into two sibling groups; within each group, every Concrete_Section
    ''' element is followed by its rebar elements as siblings rather than children, and the reader
    ''' attaches those to the section read last.
    ''' </summary>
    Public Sub WriteConcreteSectionsToXML(ByRef x As System.Xml.XmlWriter, ByRef id As String)
        Dim N As Integer
        x.WriteStartElement("Beam_Sections")
        x.WriteAttributeString("id", "All")

        If (Sections_Beams Is Nothing) Then
            N = -1
        Else
            N = Sections_Beams.GetUpperBound(0)
        End If
        x.WriteElementString("Number_of_Beam_Sections", CStr(N))
        If N >= 0 Then
            For i As Integer = 0 To N
                With Sections_Beams(i)
                    .WriteConcreteSectionToXML(x, i, "Concrete_Section")

                    WriteRebarsToXML(x, i, Sections_Beams(i))

                End With
            Next i
        End If
        x.WriteEndElement()

        x.WriteStartElement("Column_Sections")
        x.WriteAttributeString("id", "All")
        If (Sections_Columns Is Nothing) Then
            N = -1
        Else
            N = Sections_Columns.GetUpperBound(0)
        End If
        x.WriteElementString("Number_of_Column_Sections", CStr(N))
        If N >= 0 Then
            For i As Integer = 0 To N
                With Sections_Columns(i)
                    .WriteConcreteSectionToXML(x, i, "Concrete_Section")
                    WriteRebarsToXML(x, i, Sections_Columns(i))
                End With
            Next i
        End If
        x.WriteEndElement()
    End Sub

    ''' <summary>
    ''' On Error Resume Next makes any failing step, such as a bad number or a rebar element before
    ''' its section, be skipped silently while later elements are still read.
    ''' </summary>
    Public Sub ReadConcreteSectionsXML(ByRef xL As System.Xml.XmlNode, ByRef SC() As ConcreteSection, ByRef MyVER As Double)
        On Error Resume Next
        SC = Nothing
        Dim iC As Integer = -1
        For Each X As System.Xml.XmlNode In xL.ChildNodes
            Select Case X.LocalName
                Case "Number_of_Beam_Sections", "Number_of_Column_Sections"
                    ' Either count element sizes SC to N+1 slots, so the caller passes one group
                    ' node at a time.
                    Dim N As Integer = X.InnerText
                    ReDim SC(N)
                Case "Concrete_Section"
                    ' iC points at the most recent section, which the rebar elements that follow
                    ' it are written into.
                    iC += 1
                    SC(iC) = New ConcreteSection(0)
                    SC(iC).ReadConcreteSectionXML(X, MyVER)
                ' Each side array is replaced by one fresh set, so a read section has exactly one
                ' layer per side, holding only the count stored in the file.
                Case "RebarNumbers"
                    ReDim SC(iC).RStop(0)
                    SC(iC).RStop(0) = New ReinforcementSet()
                    ReDim SC(iC).RSbot(0)
                    SC(iC).RSbot(0) = New ReinforcementSet()
                    ReDim SC(iC).RSleft(0)
                    SC(iC).RSleft(0) = New ReinforcementSet()
                    ReDim SC(iC).RSright(0)
                    SC(iC).RSright(0) = New ReinforcementSet()
                    Dim N As Integer
                    For i As Integer = 0 To X.ChildNodes.Count - 1
                        Select Case X.ChildNodes(i).LocalName
                            Case "NRtop"
                                N = CInt(X.ChildNodes(i).InnerText)
                                SC(iC).RStop(0).N = N
                            Case "NRbot" : N = CInt(X.ChildNodes(i).InnerText) : SC(iC).RSbot(0).N = N
                            Case "NRleft" : N = CInt(X.ChildNodes(i).InnerText) : SC(iC).RSleft(0).N = N
                            Case "NRright" : N = CInt(X.ChildNodes(i).InnerText) : SC(iC).RSright(0).N = N
                        End Select
                    Next i
                ' These fill the rebar of the layer-0 sets that RebarNumbers created, so they only
                ' take effect when RebarNumbers came first.
                Case "Rtop" : ReadRebarsXML(X, SC(iC).RStop(0).R)
                Case "RBot" : ReadRebarsXML(X, SC(iC).RSbot(0).R)
                Case "RLeft" : ReadRebarsXML(X, SC(iC).RSleft(0).R)
                Case "RRight" : ReadRebarsXML(X, SC(iC).RSright(0).R)
                Case "Rv" : ReadRebarsXML(X, SC(iC).Rv)
                Case "N_stirrup_legs" : SC(iC).N_stirrup_legs = X.InnerText
                Case "UserBarSettings" : SC(iC).ReadUserBarSettingsXML(X)
            End Select
        Next X
    End Sub
    ''' <summary>
    ''' Only layer 0 of each side is written, and a side whose array is Nothing gets a count of -1.
    ''' </summary>
    Public Sub WriteRebarsToXML(ByRef x As System.Xml.XmlWriter, ByRef id As String, ByRef SC As ConcreteSection)
        Dim N As Integer
        x.WriteStartElement("RebarNumbers")
        x.WriteAttributeString("id", id)
        If SC.RSbot Is Nothing Then
            N = -1
        Else
            N = SC.RSbot(0).N
        End If
        x.WriteElementString("NRbot", CStr(N))
        If SC.RStop Is Nothing Then
            N = -1
        Else
            N = SC.RStop(0).N
        End If
        x.WriteElementString("NRtop", CStr(N))
        If SC.RSleft Is Nothing Then
            N = -1
        Else
            N = SC.RSleft(0).N
        End If
        x.WriteElementString("NRleft", CStr(N))
        If SC.RSright Is Nothing Then
            N = -1
        Else
            N = SC.RSright(0).N
        End If
        x.WriteElementString("NRright", CStr(N))
        x.WriteEndElement()

        x.WriteStartElement("Rtop")
        x.WriteAttributeString("id", "All")

        ' The id strings differ by side, but ReadRebarsXML matches only the "Rebar_steel" name and
        ' ignores them.
        If SC.RStop IsNot Nothing Then WriteRebarToXML(x, "0", SC.RStop(0).R, "Rebar_steel")
        x.WriteEndElement()
        x.WriteStartElement("RBot")
        x.WriteAttributeString("id", "All")
        If SC.RSbot IsNot Nothing Then WriteRebarToXML(x, "1", SC.RSbot(0).R, "Rebar_steel")
        x.WriteEndElement()
        x.WriteStartElement("RLeft")
        x.WriteAttributeString("id", "All")
        If SC.RSleft IsNot Nothing Then WriteRebarToXML(x, "1", SC.RSleft(0).R, "Rebar_steel")
        x.WriteEndElement()
        x.WriteStartElement("RRight")
        x.WriteAttributeString("id", "All")
        If SC.RSright IsNot Nothing Then WriteRebarToXML(x, "1", SC.RSright(0).R, "Rebar_steel")
        x.WriteEndElement()
        x.WriteStartElement("Rv")
        x.WriteAttributeString("id", "All")
        ' Unlike the side layers, the stirrup rebar is written without a Nothing check.
        WriteRebarToXML(x, "2", SC.Rv, "Rebar_steel")
        x.WriteEndElement()
        x.WriteElementString("N_stirrup_legs", CStr(SC.N_stirrup_legs))
        SC.WriteUserBarSettingsToXML(x)
    End Sub
    ''' <summary>
    ''' R is cleared before each Rebar_steel child, so the result is built from that element alone;
    ''' if there are several, the last one wins.
    ''' </summary>
    Public Sub ReadRebarsXML(ByRef xL As System.Xml.XmlNode, ByRef R As Rebar)
        On Error Resume Next
        For Each X As System.Xml.XmlNode In xL.ChildNodes
            Select Case X.LocalName
                Case "Rebar_steel"
                    R = Nothing
                    ReadRebarXML(X, R)
            End Select
        Next X
    End Sub

    ''' <summary>
    ''' S1 is passed ByVal, but its arrays and fields are still changed here: nLtop and nLbot are
    ''' overwritten, and on the Catch path its top and bottom layers are trimmed to one. Example: if
    ''' RStop has two layers but RSleft is Nothing, the Catch sets n1=0, so only top layer 0 is
    ''' copied.
    ''' </summary>
    Public Sub CopySections(ByVal S1 As ConcreteSection, ByRef S2 As ConcreteSection)
        Dim i, n4, n3, n2, n1 As Integer

        S2.TreatAsSlab = S1.TreatAsSlab

        ' A side array of Nothing makes GetUpperBound throw; the top and bottom counts then
        ' become 0, and a side count is -1 when its array is Nothing.
        Try
            n1 = S1.RStop.GetUpperBound(0)
            n2 = S1.RSbot.GetUpperBound(0)
            n3 = S1.RSleft.GetUpperBound(0)
            n4 = S1.RSright.GetUpperBound(0)
        Catch ex As Exception
            n1 = 0
            n2 = 0
            n3 = If(S1.RSleft Is Nothing, -1, S1.RSleft.GetUpperBound(0))
            n4 = If(S1.RSright Is Nothing, -1, S1.RSright.GetUpperBound(0))
            Dim xL, X2 As Integer
            xL = 0 : X2 = 0
            ' Locals are passed because the reset takes ByRef counts; with 0 and 0, ReDim Preserve
            ' cuts S1's top and bottom arrays to their first element, or creates one slot where
            ' the array was Nothing.
            ConcElResetReinforcementLayers(S1, xL, X2)

        End Try

        ' S1's layer counts are set to the bounds used for the copy.
        S1.nLtop = n1
        S1.nLbot = n2

        ' The counts are passed ByRef, so the reset can raise n1 or n2 to at least 0, and the
        ' clamped values then drive the copy loops below.
        ConcElResetReinforcementLayers(S2, n1, n2)

        S2.Name = S1.Name
        S2.Section = S1.Section
        S2.IsBeam = S1.IsBeam
        S2.Type = S1.Type
        S2.MyColor = S1.MyColor
        S2.E = S1.E
        S2.Ixx = S1.Ixx
        S2.Iyy = S1.Iyy
        S2.A = S1.A
        S2.Tf = S1.Tf
        S2.Tw = S1.Tw
        S2.Bf = S1.Bf
        S2.H = S1.H
        S2.UseMultipleLayers = S1.UseMultipleLayers
        S2.nLtop = S1.nLtop
        S2.nLbot = S1.nLbot
        S2.W = S1.W
        S2.Fc = S1.Fc
        S2.Fcd = S1.Fcd
        S2.Fy = S1.Fy
        S2.Fyd = S1.Fyd

        S2.Fall = S1.Fall
        S2.Fmax = S1.Fmax
        S2.Mmax = S1.Mmax

        S2.Rv = S1.Rv
        S2.Sv = S1.Sv
        S2.Sh_crit = S1.Sh_crit
        S2.Sv_crit = S1.Sv_crit
        S2.Sh = S1.Sh
        S2.IsSpiral = S1.IsSpiral
        S2.omega = S1.omega
        S2.ConcMatIndex = S1.ConcMatIndex
        S2.RebarMatIndex = S1.RebarMatIndex
        S2.N_stirrup_legs = S1.N_stirrup_legs
        S2.Alpha = S1.Alpha
        S2.Theta = S1.Theta
        S2.Shear_Spacing = S1.Shear_Spacing
        S2.Shear_Spacing_Critical = S1.Shear_Spacing_Critical

        For i = 0 To n1
            S2.RStop(i) = S1.RStop(i)
        Next i
        For i = 0 To n2
            S2.RSbot(i) = S1.RSbot(i)
        Next i

        ' The side arrays are rebuilt to S1's exact bounds, and Nothing is carried over, unlike
        ' the top and bottom arrays, which always keep at least one slot.
        If (n3 >= 0) Then
            ReDim S2.RSleft(n3)
            For i = 0 To n3
                S2.RSleft(i) = S1.RSleft(i)
            Next i

        Else
            S2.RSleft = Nothing
        End If

        If (n4 >= 0) Then
            ReDim S2.RSright(n4)
            For i = 0 To n4
                S2.RSright(i) = S1.RSright(i)
            Next i

        Else
            S2.RSright = Nothing
        End If

        S2.UseUserRebars = S1.UseUserRebars
        ' User rebars are copied one by one through copyReinforcmentLayer instead of being
        ' assigned element by element like the layer arrays; S2.UserRebars must already exist.
        S2.UserRebars.Clear()
        If S1.UserRebars IsNot Nothing Then
            Dim n = S1.UserRebars.Count - 1
            S2.UserRebars.Clear()
            For i = 0 To n
                S2.UserRebars.Add(copyReinforcmentLayer(S1.UserRebars(i)))
            Next

        End If


        S2.Tsection_DefineSideBars = S1.Tsection_DefineSideBars
        S2.Tsection_HasInnerFlangeReinf = S1.Tsection_HasInnerFlangeReinf
        S2.Tsection_InnerFlange = S1.Tsection_InnerFlange
        S2.Tsection_RBside = S1.Tsection_RBside
        S2.Tsection_RBspace = S1.Tsection_RBspace
        S2.Tsection_UseWeb2ndLayer = S1.Tsection_UseWeb2ndLayer
        S2.Tsection_Web2ndLayer = S1.Tsection_Web2ndLayer

        S2.SteelSecHasConc = S1.SteelSecHasConc
        S2.HasSteelBeams = S1.HasSteelBeams
        ' S2's steel beams are cleared first, so the result holds only S1's beams; each is copied
        ' and then cast from Object back to PositionedSteelBeam.
        S2.SteelBMS.Clear()

        S2.UseGFRP = S1.UseGFRP
        S2.GFRPmatIndex = S1.GFRPmatIndex

        If S1.SteelBMS.Count > 0 Then
            For i = 0 To S1.SteelBMS.Count - 1

                Dim copiedBeam As Object = InterfaceAdditionalFunctions.copyPositionedSteelBeam(S1.SteelBMS(i))
                S2.SteelBMS.Add(CType(copiedBeam, PositionedSteelBeam))
            Next i
        End If

        S2.TimberMatIndex = S1.TimberMatIndex
        S1.PRS.Copy(S2.PRS)

    End Sub

    ''' <summary>
    ''' Clamps both bounds to at least 0 and writes them back through ByRef. ReDim Preserve keeps
    ''' existing elements up to the new bound and drops the rest, so nT=-1 on a three-layer RStop
    ''' leaves a one-element array.
    ''' </summary>
    Public Sub ConcElResetReinforcementLayers(ByRef S As ConcreteSection, ByRef nT As Integer, ByRef nB As Integer)
        Dim nTmin0, nBmin0 As Integer
        nTmin0 = 0
        nBmin0 = 0
        nT = Math.Max(nT, nTmin0)
        nB = Math.Max(nB, nBmin0)
        ReDim Preserve S.RStop(nT)
        ReDim Preserve S.RSbot(nB)

    End Sub

End Module
End Namespace
