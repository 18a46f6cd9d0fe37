' Defines wale sections, each built from either a steel beam (Type 0) or a concrete section (Type
' 1), along with the routines that store, copy, compare and size them. Sections are written to and
' read from XML element by element, and to and from a delimited text form; in both, the writer and
' the reader must handle the fields in the same order. Material strengths on a section are copies:
' WaleSectionsPassFyFc clamps each material index and pulls Fc and Fy from the project's material
' arrays. The stiffness and plan-width helpers choose the beam or the concrete section by Type.
' The usage helpers gather the section indices referenced by design sections.
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Public Module MOD_Wales

    ''' <summary>
    ''' Type selects which member carries the geometry: 0 uses BM and 1 uses SL, as the matching,
    ''' plan-width and stiffness routines below show. The other member is still kept, copied and
    ''' serialized.
    ''' </summary>
    Public Class WaleSection
        Public Name As String
        Public Type As Integer
        Public BM As New SteelBeam
        Public IsChannel As Boolean
        Public InclineWithTiebacks As Boolean
        Public SL As New ConcreteSection(0)
        Public UseMultipleBeams As Boolean
        Public nBeams As Integer
        Public Cclear As Double
        ''' <summary>
        ''' Angle in degrees that rotates the section in WaleSection_PlanWidth; StringToWaleSection
        ''' reads a stored 90 back as 0.
        ''' </summary>
        Public Beta As Double
        Public Auto_Angle As Boolean
        Public Auto_Internal As Boolean
        Public IsCapBeam As Boolean
        ''' <summary>
        ''' Fc, FyRebar and FySteel mirror the project materials chosen by the three index fields
        ''' below, and WaleSectionsPassFyFc overwrites them from those arrays.
        ''' </summary>
        Public Fc As Double
        Public FyRebar As Double
        Public FySteel As Double
        ''' <summary>
        ''' Indices into P3.Concrete, P3.RebarSteel and P3.Steel; WaleSectionsPassFyFc lowers any
        ''' index above an array's upper bound to that bound.
        ''' </summary>
        Public ConcMatIndex As Integer
        Public RebarMatIndex As Integer
        Public SteelMatIndex As Integer

        ''' <summary>
        ''' Returns a new list holding Clone of each entry in source order; an empty list gives an
        ''' empty result.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of WaleSection)) As List(Of WaleSection)

            CloneList = New List(Of WaleSection)
            For Each W As WaleSection In L
                CloneList.Add(W.Clone)
            Next
        End Function
        ''' <summary>
        ''' Writes one section as an element named GENNAME carrying an ID attribute. The child
        ''' element names must stay identical to the Case labels in ReadWaleSectionXML, or the value
        ''' is silently skipped on reading. Numbers and booleans are turned into text implicitly,
        ''' and booleans become "True" or "False", which CBool reads back.
        ''' </summary>
        Sub WriteWaleSectionToXML(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)

            w.WriteElementString("Type", Type)

            ' The beam goes out as a "BM" child, which ReadWaleSectionXML hands to
            ' ReadSteelBeamFromXML.
            SteelBeamToXML(w, "BM", BM, "BM")

            w.WriteElementString("IsChannel", IsChannel)

            w.WriteElementString("InclineWithTiebacks", InclineWithTiebacks)

            SL.WriteConcreteSectionToXML(w, "SL", "SL")

            w.WriteElementString("UseMultipleBeams", UseMultipleBeams)
            w.WriteElementString("nBeams", nBeams)
            w.WriteElementString("Cclear", Cclear)
            w.WriteElementString("Beta", Beta)
            w.WriteElementString("Auto_Angle", Auto_Angle)
            w.WriteElementString("Auto_Internal", Auto_Internal)
            w.WriteElementString("IsCapBeam", IsCapBeam)
            w.WriteElementString("Fc", Fc)
            w.WriteElementString("FyRebar", FyRebar)
            w.WriteElementString("FySteel", FySteel)

            w.WriteElementString("ConcMatIndex", ConcMatIndex)
            w.WriteElementString("RebarMatIndex", RebarMatIndex)
            w.WriteElementString("SteelMatIndex", SteelMatIndex)

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Builds a new section field by field. SL is filled by SL.Copy into the clone's own newly
        ''' made ConcreteSection, while BM is assigned directly rather than through a copy routine.
        ''' </summary>
        Public Function Clone() As WaleSection

            Clone = New WaleSection

            Clone.Name = Name

            Clone.Type = Type

            Clone.BM = BM

            Clone.IsChannel = IsChannel


            Clone.InclineWithTiebacks = InclineWithTiebacks

            SL.Copy(Clone.SL)


            Clone.UseMultipleBeams = UseMultipleBeams
            Clone.nBeams = nBeams
            Clone.Cclear = Cclear
            Clone.Beta = Beta
            Clone.Auto_Angle = Auto_Angle
            Clone.Auto_Internal = Auto_Internal
            Clone.IsCapBeam = IsCapBeam
            Clone.Fc = Fc
            Clone.FyRebar = FyRebar
            Clone.FySteel = FySteel
            Clone.ConcMatIndex = ConcMatIndex
            Clone.RebarMatIndex = RebarMatIndex
            Clone.SteelMatIndex = SteelMatIndex
        End Function
        ''' <summary>
        ''' W2 is ByRef and is replaced by a new instance before any field is set, so the caller's
        ''' variable ends up on a fresh object. An object passed in is never written to.
        ''' </summary>
        Public Sub Copy(ByRef W2 As WaleSection)

            W2 = New WaleSection

            W2.Name = Name

            W2.Type = Type

            W2.BM = BM

            W2.IsChannel = IsChannel

            W2.InclineWithTiebacks = InclineWithTiebacks


            ' A missing SL is created on the source itself before copying, so Copy can change this
            ' instance.
            If SL Is Nothing Then SL = New ConcreteSection(0)

            SL.Copy(W2.SL)


            W2.UseMultipleBeams = UseMultipleBeams
            W2.nBeams = nBeams
            W2.Cclear = Cclear
            W2.Beta = Beta
            W2.Auto_Angle = Auto_Angle
            W2.Auto_Internal = Auto_Internal
            W2.IsCapBeam = IsCapBeam
            W2.Fc = Fc
            W2.FyRebar = FyRebar
            W2.FySteel = FySteel
            W2.ConcMatIndex = ConcMatIndex
            W2.RebarMatIndex = RebarMatIndex
            W2.SteelMatIndex = SteelMatIndex
        End Sub

        ''' <summary>
        ''' Returns the indices of sections whose Type equals TYPE_TO_MATCH and whose two sizes
        ''' equal DEPTH and HEIGHT after both sides are rounded to iROUND decimals. Type 0 compares
        ''' BM.D and BM.bf, and Type 1 compares SL.H and SL.Bf; any other type never matches.
        ''' </summary>
        Public Shared Function ReturnMatchingList(ByRef L As List(Of WaleSection), ByRef TYPE_TO_MATCH As Integer, ByRef DEPTH As Double, ByRef HEIGHT As Double, ByRef iROUND As Integer) As List(Of Integer)
            ReturnMatchingList = New List(Of Integer)

            For I = 0 To L.Count - 1
                If L(I).Type = TYPE_TO_MATCH Then
                    Select Case L(I).Type
                        Case 0

                            ' Example with iROUND = 1: BM.D = 24.04 and DEPTH = 24.0 both round to
                            ' 24.0, so they count as equal.
                            If Math.Round(L(I).BM.D, iROUND) = Math.Round(DEPTH, iROUND) Then
                                If Math.Round(L(I).BM.bf, iROUND) = Math.Round(HEIGHT, iROUND) Then ReturnMatchingList.Add(I)
                            End If

                        Case 1

                            If Math.Round(L(I).SL.H, iROUND) = Math.Round(DEPTH, iROUND) Then
                                If Math.Round(L(I).SL.Bf, iROUND) = Math.Round(HEIGHT, iROUND) Then ReturnMatchingList.Add(I)
                            End If


                    End Select
                End If
            Next
        End Function
    End Class
    ''' <summary>
    ''' Writes a wrapper element with ID "array" and a "Number" child holding the last index, not
    ''' the count. Three sections give 2, while an empty or Nothing list gives -1 and no WaleSection
    ''' children. Each section is written with its index as its ID.
    ''' </summary>
    Public Sub WriteWaleSectionsToXML(ByRef w As Xml.XmlWriter, ByRef cl As List(Of WaleSection), ByRef GENNAME As String)

        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", "array")

        Dim N As Integer = -1
        If cl IsNot Nothing Then N = cl.Count - 1
        w.WriteElementString("Number", N)

        If N >= 0 Then
            For I = 0 To N
                cl(I).WriteWaleSectionToXML(w, "WaleSection", I)
            Next
        End If
        w.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Replaces the caller's list with a new one built from the WaleSection children in document
    ''' order. The list length comes from those children, not from the "Number" value.
    ''' </summary>
    Public Sub ReadWaleSectionsToXML(ByRef wn As System.Xml.XmlNodeList, ByRef cl As List(Of WaleSection))

        cl = New List(Of WaleSection)

        Dim M As Integer = -1
        Dim N As Integer = -1
        For Each subn As Xml.XmlNode In wn
            Select Case subn.LocalName

                Case "Number"
                    N = CInt(subn.InnerText)

                Case "WaleSection"
                    cl.Add(New WaleSection)
                    M = cl.Count - 1
                    ReadWaleSectionXML(subn.ChildNodes, cl(M))
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Fills c from its child elements by name. Unknown names are ignored, and absent elements
    ''' leave c's current values in place, so reading into a fresh WaleSection keeps the field
    ''' defaults for anything missing.
    ''' </summary>
    Public Sub ReadWaleSectionXML(ByRef wn As System.Xml.XmlNodeList, ByRef c As WaleSection)

        For Each subn As Xml.XmlNode In wn
            Select Case subn.LocalName

                Case "Name"
                    c.Name = subn.InnerText

                Case "Type"
                    c.Type = CInt(subn.InnerText)

                Case "BM"
                    ReadSteelBeamFromXML(c.BM, subn)

                Case "IsChannel"
                    c.IsChannel = CBool(subn.InnerText)

                Case "InclineWithTiebacks"
                    c.InclineWithTiebacks = CBool(subn.InnerText)

                ' SL is replaced by a fresh ConcreteSection before reading, so no values from the
                ' previous slab survive.
                Case "SL"
                    c.SL = New ConcreteSection(0)
                    c.SL.ReadConcreteSectionXML(subn, 20)

                Case "UseMultipleBeams"
                    c.UseMultipleBeams = CBool(subn.InnerText)
                Case "nBeams"
                    c.nBeams = CInt(subn.InnerText)
                Case "Cclear"
                    c.Cclear = CDbl(subn.InnerText)
                Case "Beta"
                    c.Beta = CDbl(subn.InnerText)
                Case "Auto_Angle"
                    c.Auto_Angle = CBool(subn.InnerText)
                Case "Auto_Internal"
                    c.Auto_Internal = CBool(subn.InnerText)
                Case "IsCapBeam"
                    c.IsCapBeam = CBool(subn.InnerText)
                Case "Fc"
                    c.Fc = CDbl(subn.InnerText)
                Case "FyRebar"
                    c.FyRebar = CDbl(subn.InnerText)
                Case "FySteel"
                    c.FySteel = CDbl(subn.InnerText)

                Case "ConcMatIndex"
                    c.ConcMatIndex = CInt(subn.InnerText)
                Case "RebarMatIndex"
                    c.RebarMatIndex = CInt(subn.InnerText)
                Case "SteelMatIndex"
                    c.SteelMatIndex = CInt(subn.InnerText)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Empties W and adds a single Type 0 wale with fixed sizes. Those sizes are expressed in the
    ''' units of UnitConvert(1) and converted to the project's unit system when it differs.
    ''' </summary>
    Public Sub SetDefaultWales(ByRef W As List(Of WaleSection), ByRef P3 As Project3D_Deep)
        W.Clear()

        W.Add(New WaleSection)
        W(0).InclineWithTiebacks = False
        W(0).IsChannel = False
        W(0).nBeams = 1
        W(0).Type = 0
        W(0).Name = "Wale 0"
        W(0).SL = New ConcreteSection(0)
        SlabResetReinforcementLayers(W(0).SL, 0, 0)
        W(0).SL.RStop(0).R.Name = "#6"
        W(0).SL.RSbot(0).R.Name = "#6"

        ' The names just set to "#6" are replaced here by a single space, so the default ends with
        ' blank rebar names.
        W(0).SL.RSbot(0).R.Name = " "
        W(0).SL.RStop(0).R.Name = " "
        W(0).BM.DES = " "
        W(0).BM.D = 30
        W(0).BM.bf = 30
        W(0).BM.tf = 3
        W(0).BM.tw = 3
        W(0).BM.Sxx = 50
        W(0).BM.Syy = 25
        W(0).BM.Zxx = 50
        W(0).BM.Zyy = 25
        W(0).BM.Ixx = 50
        W(0).BM.Iyy = 25
        W(0).IsChannel = False
        W(0).BM.Type = 0
        W(0).SL.H = 40
        W(0).SL.Bf = 40
        W(0).SL.Tw = 40
        W(0).SL.RSbot(0).C = 5
        W(0).SL.RStop(0).C = 5
        ' The area is derived from the 40 by 40 section, giving 1600 before any unit conversion.
        W(0).SL.A = W(0).SL.H * W(0).SL.Bf
        W(0).Beta = 90
        W(0).Auto_Internal = True

        ' UnitConvert is indexed by UnitSystem - 1, so UnitSystem 2 picks UnitConvert(1), the same
        ' table as the base, and needs no conversion.
        If P3.GeneralInfo.UnitSystem <> 2 Then
            Dim [uBASE] As UnitConversion = DetermineUnitConvertor(UnitConvert(1), UnitConvert(P3.GeneralInfo.UnitSystem - 1))

            ModifyUnits_WaleSection(W(0), [uBASE], True)
        End If

        ' The material indices and strengths are set after the conversion, because
        ' ModifyUnits_WaleSection scales only lengths and section properties. They come from the
        ' first entry of each project material array.
        W(0).ConcMatIndex = 0
        W(0).RebarMatIndex = 0
        W(0).SteelMatIndex = 0
        W(0).Fc = P3.Concrete(0).Fc
        W(0).FyRebar = P3.RebarSteel(0).Ft(0)
        W(0).FySteel = P3.Steel(0).Ft(0)
    End Sub

    ''' <summary>
    ''' Writes a section as text in a fixed layout: the name and type, then a line of flags and
    ''' values, then the steel-beam text, the slab text and, from version 10.012, a line of material
    ''' indices. StringToWaleSection must read the fields in exactly this order. The call also
    ''' changes W by filling empty names and, at the end, by setting SL.Tw.
    ''' </summary>
    Public Function WaleSectionToString(ByRef W As WaleSection, ByVal DIVS As String, ByRef MyVER As Double) As String

        ' An empty name is replaced by a single space on W itself, so the name field between
        ' delimiters is never empty.
        If W.Name = "" Then W.Name = " "
        WaleSectionToString = W.Name & DIVS & CStr(W.Type) & vbCrLf
        WaleSectionToString &= CStr(W.Auto_Angle) & DIVS & CStr(W.Auto_Internal) & DIVS & CStr(W.Beta) & DIVS & CStr(W.Cclear) & DIVS
        WaleSectionToString &= CStr(W.Fc) & DIVS & CStr(W.FyRebar) & DIVS & CStr(W.FySteel) & DIVS
        WaleSectionToString &= CStr(W.InclineWithTiebacks) & DIVS & CStr(W.IsCapBeam) & DIVS & CStr(W.IsChannel) & DIVS
        WaleSectionToString &= CStr(W.nBeams) & DIVS & CStr(W.UseMultipleBeams) & vbCrLf


        ' BM.Name and BM.Section are set from DES before serializing, so the beam text carries the
        ' designation under all three fields.
        If W.BM.DES = "" Then W.BM.DES = " "
        W.BM.Name = W.BM.DES
        W.BM.Section = W.BM.DES
        Dim S As String
        SteelBeamToString(S, W.BM, DIVS, MyVER)
        WaleSectionToString &= S

        If W.SL Is Nothing Then W.SL = New ConcreteSection(0)
        S = ""
        ' If slab serialization throws, the reinforcement layers are reset, both bar names are set
        ' to "#6" and the slab is written again. Whatever the first attempt put into S is
        ' discarded.
        Try

            If W.SL.Name = "" Then W.SL.Name = " "
            SlabToString(S, W.SL, DIVS, MyVER)

        Catch ex As Exception
            S = ""
            SlabResetReinforcementLayers(W.SL, 0, 0)
            W.SL.RStop(0).R.Name = "#6"
            W.SL.RSbot(0).R.Name = "#6"
            SlabToString(S, W.SL, DIVS, MyVER)
        End Try
        WaleSectionToString &= S


        ' The material-index line is written only from version 10.012, matching the same gate in
        ' StringToWaleSection.
        If MyVER >= 10.012 Then
            WaleSectionToString &= CStr(W.ConcMatIndex) & DIVS & CStr(W.RebarMatIndex) & DIVS & CStr(W.SteelMatIndex) & vbCrLf
        End If

        ' This runs after the string is built, so it changes the section for later use but not the
        ' text just returned.
        W.SL.Tw = W.SL.Bf

    End Function
    ''' <summary>
    ''' Parses one section from E starting at cursor N and leaves N after the material-index fields
    ''' or, for older versions, after the slab text. After each field the cursor skips the field
    ''' plus one character for DIVS or two for vbCrLf, so DIVS must be exactly one character.
    ''' </summary>
    Public Sub StringToWaleSection(ByRef E As String, ByRef N As Integer, ByRef P As WaleSection, ByRef DIVS As String, ByRef MyVER As Double, ByRef MyI As ProjectInformation)

        Dim idx As Integer = E.IndexOf(DIVS, N)
        Dim S As String = E.Substring(N, idx - N)

        P.Name = S
        N += S.Length + 1

        idx = E.IndexOf(vbCrLf, N)
        S = E.Substring(N, idx - N)
        P.Type = CInt(S)
        N += S.Length + 2

        idx = E.IndexOf(DIVS, N)
        S = E.Substring(N, idx - N)
        P.Auto_Angle = CBool(S)
        N += S.Length + 1

        idx = E.IndexOf(DIVS, N)
        S = E.Substring(N, idx - N)
        P.Auto_Internal = CBool(S)
        N += S.Length + 1

        idx = E.IndexOf(DIVS, N)
        S = E.Substring(N, idx - N)
        P.Beta = CDbl(S)
        N += S.Length + 1
        ' A stored angle of 90 is read back as 0. For example, "90" gives Beta = 0, while "45"
        ' stays 45.
        If P.Beta = 90 Then P.Beta = 0


        idx = E.IndexOf(DIVS, N)
        S = E.Substring(N, idx - N)
        P.Cclear = CDbl(S)
        N += S.Length + 1

        idx = E.IndexOf(DIVS, N)
        S = E.Substring(N, idx - N)
        P.Fc = CDbl(S)
        N += S.Length + 1

        idx = E.IndexOf(DIVS, N)
        S = E.Substring(N, idx - N)
        P.FyRebar = CDbl(S)
        N += S.Length + 1

        idx = E.IndexOf(DIVS, N)
        S = E.Substring(N, idx - N)
        P.FySteel = CDbl(S)
        N += S.Length + 1

        idx = E.IndexOf(DIVS, N)
        S = E.Substring(N, idx - N)
        P.InclineWithTiebacks = CBool(S)
        N += S.Length + 1

        idx = E.IndexOf(DIVS, N)
        S = E.Substring(N, idx - N)
        P.IsCapBeam = CBool(S)
        N += S.Length + 1

        idx = E.IndexOf(DIVS, N)
        S = E.Substring(N, idx - N)
        P.IsChannel = CBool(S)
        N += S.Length + 1

        idx = E.IndexOf(DIVS, N)
        S = E.Substring(N, idx - N)
        P.nBeams = CInt(S)
        N += S.Length + 1

        idx = E.IndexOf(vbCrLf, N)
        S = E.Substring(N, idx - N)
        P.UseMultipleBeams = CBool(S)
        N += S.Length + 2

        ' StringToSteelBeam and StringToSlab each return the cursor just past their own block, and
        ' that becomes the start of the next read.
        N = StringToSteelBeam(E, N, P.BM, DIVS, MyVER)
        N = StringToSlab(E, N, P.SL, DIVS, MyVER, MyI)

        ' The last index is read up to vbCr because the writer ends that line with vbCrLf instead
        ' of DIVS.
        If MyVER >= 10.012 Then
            P.ConcMatIndex = GetTextToCharNew(E, N, DIVS)
            P.RebarMatIndex = GetTextToCharNew(E, N, DIVS)
            P.SteelMatIndex = GetTextToCharNew(E, N, vbCr)
        End If
    End Sub
    ''' <summary>
    ''' Returns the width of the section seen in plan. For Type 0, the flange width W1 and depth W2
    ''' are rotated by the angle: width = W1·|cos A| + W2·|sin A|. The angle is W.Beta unless
    ''' UserBeta is set, in which case BETA is used. Type 1 returns SL.H without rotation.
    ''' </summary>
    Public Function WaleSection_PlanWidth(ByRef W As WaleSection, ByVal BETA As Double, ByVal UserBeta As Boolean) As Double

        Dim N As Double
        Dim W1 As Double
        Dim W2 As Double
        Dim A As Double

        Select Case W.Type
            Case 0
                If W.BM.Type <> 3 Then
                    W1 = W.BM.bf                'we want the longest width always
                    W2 = W.BM.D                 'the length longitudinally
                Else
                    W1 = W.BM.bf                'we want the longest width always
                    W2 = W.BM.D                 'the length longitudinally
                End If

            Case 1
                W1 = W.SL.Bf                'we want the longest width always
                W2 = W.SL.H                 'the length longitudinally
                ' Concrete sections return before the multiple-beam and angle steps, so their Beta
                ' and beam count have no effect here.
                WaleSection_PlanWidth = W2      'for sorting wales....depth should be min allowed
                Exit Function
        End Select

        If W.UseMultipleBeams Then
            ' Example: bf = 10, nBeams = 2 and Cclear = 4 give W1 = 10·2 + 4·1 = 24.
            W1 = W1 * W.nBeams + W.Cclear * (W.nBeams - 1)
        End If


        '# What is the angle
        A = W.Beta
        WaleSection_PlanWidth = W2
        If UserBeta Then A = BETA

        '# Rotate the section 
        A *= Math.PI / 180
        ' With A = 0 the result is W1, and with A = 90 degrees it is W2. At 45 degrees, W1 = 24
        ' and W2 = 12 give about (24 + 12)·0.707 ≈ 25.5.
        WaleSection_PlanWidth = W1 * Math.Abs(Math.Cos(A)) + W2 * Math.Abs(Math.Sin(A))

    End Function
    ''' <summary>
    ''' Brings every section's strengths in line with the project materials. Each index is lowered
    ''' to its array's upper bound, and Fy and Fc are then copied into the beam, the slab and the
    ''' section's own fields.
    ''' </summary>
    Public Sub WaleSectionsPassFyFc(ByRef W As List(Of WaleSection), ByRef P3 As Project3D_Deep)

        ' Because of On Error Resume Next, any statement that fails is skipped and the loop
        ' carries on, leaving the affected fields as they were.
        On Error Resume Next

        Dim S As Integer = P3.Steel.GetUpperBound(0)
        Dim R As Integer = P3.RebarSteel.GetUpperBound(0)
        Dim C As Integer = P3.Concrete.GetUpperBound(0)
        Dim I As Integer
        For I = 0 To W.Count - 1
            ' Example: SteelMatIndex = 5 with P3.Steel bounded at 2 becomes 2. Indices below zero
            ' are not raised by this step.
            W(I).SteelMatIndex = Math.Min(W(I).SteelMatIndex, S)
            W(I).ConcMatIndex = Math.Min(W(I).ConcMatIndex, C)
            W(I).RebarMatIndex = Math.Min(W(I).RebarMatIndex, R)
            W(I).BM.Fy = P3.Steel(W(I).SteelMatIndex).Ft(0)
            W(I).SL.Fy = P3.RebarSteel(W(I).RebarMatIndex).Ft(0)
            W(I).SL.Fc = P3.Concrete(W(I).ConcMatIndex).Fc
            W(I).Fc = P3.Concrete(W(I).ConcMatIndex).Fc
            W(I).FyRebar = P3.RebarSteel(W(I).RebarMatIndex).Ft(0)
            W(I).FySteel = P3.Steel(W(I).SteelMatIndex).Ft(0)
        Next
    End Sub
    ''' <summary>
    ''' Scales the beam, the slab and the clear gap by the length factor U.Dx. When DoRound is set,
    ''' Cclear is rounded to U.rDx decimals; Fc and the Fy values are left unchanged.
    ''' </summary>
    Public Sub ModifyUnits_WaleSection(ByRef W As WaleSection, ByRef U As UnitConversion, ByVal DoRound As Boolean)

        ModifyUnits_SteelBeam(W.BM, U, DoRound)
        W.SL.ModifyUnits(U, DoRound)
        W.Cclear *= U.Dx
        If DoRound Then W.Cclear = Math.Round(W.Cclear, U.rDx)

    End Sub
    ''' <summary>
    ''' Appends the wale-section indices of every design section to Iused and returns True if any
    ''' section has at least one wale beam. Entries already in Iused are kept and take part in the
    ''' duplicate removal.
    ''' </summary>
    Public Function UsedWaleSectionsInAllDesignSections(ByRef DS() As DesignSection, ByRef Iused() As Integer, ByVal OptLook3D As Boolean, ByRef P3 As Project3D_Deep) As Boolean

        Dim I As Integer
        Dim J As Integer
        Dim N As Integer = DS.GetUpperBound(0)


        '# Cycle through all the points and generate a list of all the sections
        '  used in the model
        Dim Used As Boolean
        N = DS.GetUpperBound(0)

        Dim ANY As Boolean
        For I = 0 To N
            Used = UsedWaleSections(DS(I), Iused)
            If Used Then ANY = True
        Next

        Dim R As Integer
        If ANY Then

            '# Remove duplicate values 
            R = Array_removeDuplicates(Iused)

            '# Remove the unused stages
            For I = Iused.GetUpperBound(0) To 0 Step -1
                If Iused(I) < 0 Then Array_RemoveItem(Iused, I)
            Next I
        End If

        '# Convert the wale sections to wale segments
        If OptLook3D Then
            ' When OptLook3D is set, the collected indices are turned into entries of
            ' P3.WaleSegments, whether or not any section was found.
            Dim S As MOD_Wales3D.WaleSegment = New MOD_Wales3D.WaleSegment(False, Nothing)
            S.GenerateListOfWaleSections(P3.WaleSegments, Iused)
        End If

        UsedWaleSectionsInAllDesignSections = ANY
    End Function
    ''' <summary>
    ''' Grows Iused by one slot per wale beam of DS and stores that beam's Index; Iused may be
    ''' Nothing and is then started at index 0. Returns False when DS has no wale beams, leaving
    ''' Iused as it was.
    ''' </summary>
    Public Function UsedWaleSections(ByRef DS As DesignSection, ByRef Iused() As Integer) As Boolean

        Dim N As Integer
        Dim I As Integer
        If Iused Is Nothing Then
            N = -1
        Else
            N = Iused.GetUpperBound(0)
        End If

        If DS.WaleBeams.Count = 0 Then Exit Function

        For I = 0 To DS.WaleBeams.Count - 1
            N += 1
            ReDim Preserve Iused(N)
            Iused(N) = DS.WaleBeams(I).Index
            UsedWaleSections = True
        Next
    End Function
    ''' <summary>
    ''' Returns the first position in W whose section equals W1 by WaleSectionMatches, or -1 when W
    ''' is Nothing, empty or has no match.
    ''' </summary>
    Public Function WaleSectionMatchingIndex(ByRef W1 As WaleSection, ByRef W As List(Of WaleSection)) As Integer
        If W Is Nothing Then
            Return -1
        ElseIf W.Count = 0 Then
            Return -1
        End If

        For I = 0 To W.Count - 1
            If WaleSectionMatches(W1, W(I)) Then Return I
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Compares every stored field, the beam through SteelBeamMatches and the slab through
    ''' SL.Matches, and returns False at the first difference.
    ''' </summary>
    Public Function WaleSectionMatches(ByRef W1 As WaleSection, ByRef W2 As WaleSection) As Boolean

        If W2.Name <> W1.Name Then Return False
        If W2.Type <> W1.Type Then Return False
        If SteelBeamMatches(W2.BM, W1.BM) = False Then Return False

        If W2.IsChannel <> W1.IsChannel Then Return False
        If W2.InclineWithTiebacks <> W1.InclineWithTiebacks Then Return False
        If W2.UseMultipleBeams <> W1.UseMultipleBeams Then Return False
        If W2.nBeams <> W1.nBeams Then Return False
        ' Doubles are compared exactly here, unlike the rounded comparison in ReturnMatchingList,
        ' so 24.0 and 24.0000001 are treated as different.
        If W2.Cclear <> W1.Cclear Then Return False
        If W2.Beta <> W1.Beta Then Return False
        If W2.Auto_Angle <> W1.Auto_Angle Then Return False
        If W2.Auto_Internal <> W1.Auto_Internal Then Return False
        If W2.IsCapBeam <> W1.IsCapBeam Then Return False
        If W2.Fc <> W1.Fc Then Return False
        If W2.FyRebar <> W1.FyRebar Then Return False
        If W2.FySteel <> W1.FySteel Then Return False
        If W2.ConcMatIndex <> W1.ConcMatIndex Then Return False
        If W2.RebarMatIndex <> W1.RebarMatIndex Then Return False
        If W2.SteelMatIndex <> W1.SteelMatIndex Then Return False

        If W2.SL.Matches(W1.SL) = False Then Return False

        Return True
    End Function
    Public Function WaleSection_EI(ByRef WS As WaleSection, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Double
        '# Integrated section
        Dim E As Double
        Dim I As Double
        Dim A As Double

        Select Case WS.Type
            Case 0
                E = P3.Steel(WS.SteelMatIndex).E
                I = WS.BM.Ixx
                If WS.UseMultipleBeams Then
                    I *= WS.nBeams
                    A *= WS.nBeams
                End If
            Case 1
                E = P3.Concrete(WS.ConcMatIndex).E
                I = WS.SL.Ixx
                A = WS.SL.A
        End Select



        '# Convert to project units
        E = E * MyI.ConvFY / MyI.ConvDX ^ 2
        I *= MyI.ConvDX ^ 4

        WaleSection_EI = E * I
    End Function
    ''' <summary>
    ''' Returns the axial stiffness E·A. Only E is scaled, by ConvFY, and A is used in section
    ''' units. Example: E = 29000, BM.A = 10, nBeams = 2 and ConvFY = 1 give 580000.
    ''' </summary>
    Public Function WaleSection_EA(ByRef WS As WaleSection, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Double
        '# Integrated section
        Dim E As Double
        Dim A As Double

        Select Case WS.Type
            Case 0
                E = P3.Steel(WS.SteelMatIndex).E
                A = WS.BM.A
                If WS.UseMultipleBeams Then A *= WS.nBeams
            Case 1
                E = P3.Concrete(WS.ConcMatIndex).E
                A = WS.SL.A
        End Select

        '# Convert to project units
        E *= MyI.ConvFY
        WaleSection_EA = E * A

    End Function
    ''' <summary>
    ''' Returns the modulus of the material chosen by Type, converted the same way as in
    ''' WaleSection_EI; any other Type yields 0.
    ''' </summary>
    Public Function WaleSection_E(ByRef WS As WaleSection, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Double
        '# Integrated section
        Dim E As Double
        Dim A As Double

        Select Case WS.Type
            Case 0
                E = P3.Steel(WS.SteelMatIndex).E
                If WS.UseMultipleBeams Then A *= WS.nBeams
            Case 1
                E = P3.Concrete(WS.ConcMatIndex).E
                A = WS.SL.A
        End Select

        '# Convert to project units
        E = E * MyI.ConvFY / MyI.ConvDX ^ 2
        WaleSection_E = E

    End Function
    ''' <summary>
    ''' Returns Ixx converted by ConvDX⁴, with the steel value multiplied by nBeams when multiple
    ''' beams are used; this needs no material data.
    ''' </summary>
    Public Function WaleSection_I(ByRef WS As WaleSection, ByRef MyI As ProjectInformation) As Double
        '# Integrated section
        Dim I As Double
        Dim A As Double

        Select Case WS.Type
            Case 0
                I = WS.BM.Ixx
                If WS.UseMultipleBeams Then
                    I *= WS.nBeams
                    A *= WS.nBeams
                End If
            Case 1
                I = WS.SL.Ixx
                A = WS.SL.A
        End Select


        '# Convert to project units
        I *= MyI.ConvDX ^ 4

        WaleSection_I = I

    End Function




    Structure BoundaryCondition
        Dim UseLocalR As Boolean
        Dim RX As Boolean
        Dim RY As Boolean
    End Structure



End Module
End Namespace
