' Reads a concrete cross-section from its saved text form and writes reinforcement layers and user
' rebar lists back to text. StringToSlab moves one character cursor through the text, taking each
' field up to a separator or line break and stepping past it. It uses format-version thresholds to
' decide which later blocks exist, and fills defaults for the blocks that are absent. It returns
' the cursor so the caller can read the next record from the same text.
' ReinforcementLayerFullFromString reads fields in exactly the order
' ReinforcementLayerFullToString writes them, and UserRebarsToString emits a flag line, the
' highest list index, and then one full layer record per entry.
Imports DEEPEX2014.MOD_Concrete
Namespace DEEPEX2014
Partial Module MOD_ConcreteSections
    Partial Public Class ConcreteSection


        ''' <summary>
        ''' Parses one section record into S, starting at character index nST of Txt, and returns
        ''' the index just past the record. MyVER is the format version of the text, so the read
        ''' order must match the writer field for field. Text is assigned directly to numeric and
        ''' Boolean members through Visual Basic's implicit conversion, so a field that does not
        ''' convert throws.
        ''' </summary>
        Public Function StringToSlab(ByRef Txt As String, ByVal nST As Integer,
                                     ByRef S As ConcreteSection,
                                     ByRef DIVS As String, ByRef MyVER As Double,
                                     ByRef MyI As MODprojectInfo.ProjectInformation) As Integer
            Dim o As String
            ' Nm is the last valid index of Txt, used as the scan limit for every field.
            Dim Nm As Integer = Txt.Length - 1
            Dim c As Integer
            ' Counts and layers are reset first so that index 0 of RStop and RSbot exists for the
            ' single-layer fields read below, even when the file has no multi-layer block.
            S.nLbot = 0
            S.nLtop = 0
            S.UseMultipleLayers = False
            ConcElResetReinforcementLayers(S, 0, 0)
            Dim l As Integer = nST
            o = GetTextToChar(Txt, l, Nm, vbCrLf, True)
            S.Name = o
            ' After each field the cursor skips its terminator: 2 for a CR LF line end and 1 for
            ' DIVS, which assumes DIVS is one character. For example, reading "Beam1" from l = 0
            ' up to a line end leaves l = 7.
            l = l + o.Length + 2
            o = GetTextToChar(Txt, l, Nm, vbCrLf, True)
            S.Section = o
            l = l + o.Length + 2
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.A = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.RSbot(0).Ast = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.RStop(0).Ast = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.Bf = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.Tw = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.RSbot(0).C = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.RStop(0).C = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.H = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.E = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.Fc = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.Fy = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.Fall = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.Fmax = o
            l = l + o.Length + 1
            ' These three fields are read only to move the cursor past them; their values are not
            ' stored.
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.Ixx = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.Iyy = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.Mmax = o
            l = l + o.Length + 1
            ' The color is stored as a signed ARGB integer. The step uses the length of that
            ' integer printed back, so the stored text must be in that exact form; for opaque
            ' black, -16777216, l moves by 9 + 1.
            S.MyColor = Drawing.Color.FromArgb(CInt(GetTextToChar(Txt, l, Nm, DIVS, True)))
            c = S.MyColor.ToArgb()
            o = c.ToString
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.RSbot(0).N = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.RStop(0).N = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.RSbot(0).R.Ast = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.RSbot(0).R.D = o
            l = l + o.Length + 1
            ' The name is assigned first, and its own text is then used to measure how far to
            ' step.
            S.RSbot(0).R.Name = GetTextToChar(Txt, l, Nm, DIVS, True)
            o = S.RSbot(0).R.Name.ToString
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.RStop(0).R.Ast = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.RStop(0).R.D = o
            l = l + o.Length + 1
            S.RStop(0).R.Name = GetTextToChar(Txt, l, Nm, DIVS, True)
            o = S.RStop(0).R.Name.ToString
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.Tf = o
            l = l + o.Length + 1
            o = GetTextToChar(Txt, l, Nm, DIVS, True)
            S.Tw = o
            l = l + o.Length + 1
            ' W is the last field on the line of fixed fields, so it ends at a line break rather
            ' than at DIVS.
            o = GetTextToChar(Txt, l, Nm, vbCrLf, True)
            S.W = o
            l = l + o.Length + 2

            ' Material indices exist only from version 8.08; for older text, S keeps whatever
            ' values it already held.
            If MyVER >= 8.08 Then
                o = GetTextToChar(Txt, l, Nm, DIVS, True)
                S.ConcMatIndex = o
                l = l + o.Length + 1
                o = GetTextToChar(Txt, l, Nm, vbCrLf, True)
                S.RebarMatIndex = o
                l = l + o.Length + 2
            End If

            ' Text older than 8.122 has no TreatAsSlab line, and such sections are read as slabs.
            If MyVER >= 8.122 Then
                o = GetTextToChar(Txt, l, Nm, vbCrLf, True)
                S.TreatAsSlab = o
                l = l + o.Length + 2
            Else
                S.TreatAsSlab = True
            End If

            ' nLtop and nLbot are highest indices, so each loop reads count + 1 lines; nLtop = 1
            ' reads two top layers. The layers are rebuilt with these counts before any of them is
            ' filled. Each layer line holds C, R.Name, R.Ast, R.D, N and Ast, in that order.
            If MyVER >= 8.151 Then
                o = GetTextToChar(Txt, l, Nm, DIVS, True)
                S.nLtop = o
                l = l + o.Length + 1
                o = GetTextToChar(Txt, l, Nm, DIVS, True)
                S.nLbot = o
                l = l + o.Length + 1
                o = GetTextToChar(Txt, l, Nm, vbCrLf, True)
                S.UseMultipleLayers = o
                l = l + o.Length + 2
                ConcElResetReinforcementLayers(S, S.nLtop, S.nLbot)
                For c = 0 To S.nLtop
                    o = GetTextToChar(Txt, l, Nm, DIVS, True)
                    S.RStop(c).C = o
                    l = l + o.Length + 1
                    o = GetTextToChar(Txt, l, Nm, DIVS, True)
                    S.RStop(c).R.Name = o
                    l = l + o.Length + 1
                    o = GetTextToChar(Txt, l, Nm, DIVS, True)
                    S.RStop(c).R.Ast = o
                    l = l + o.Length + 1
                    o = GetTextToChar(Txt, l, Nm, DIVS, True)
                    S.RStop(c).R.D = o
                    l = l + o.Length + 1
                    o = GetTextToChar(Txt, l, Nm, DIVS, True)
                    S.RStop(c).N = o
                    l = l + o.Length + 1
                    o = GetTextToChar(Txt, l, Nm, vbCrLf, True)
                    S.RStop(c).Ast = o
                    l = l + o.Length + 2
                    ' Spacing starts unused at 6 and is replaced only when the 12.09 block below
                    ' is present.
                    S.RStop(c).UseSpacing = False
                    S.RStop(c).Space = 6
                Next
                For c = 0 To S.nLbot
                    o = GetTextToChar(Txt, l, Nm, DIVS, True)
                    S.RSbot(c).C = o
                    l = l + o.Length + 1
                    o = GetTextToChar(Txt, l, Nm, DIVS, True)
                    S.RSbot(c).R.Name = o
                    l = l + o.Length + 1
                    o = GetTextToChar(Txt, l, Nm, DIVS, True)
                    S.RSbot(c).R.Ast = o
                    l = l + o.Length + 1
                    o = GetTextToChar(Txt, l, Nm, DIVS, True)
                    S.RSbot(c).R.D = o
                    l = l + o.Length + 1
                    o = GetTextToChar(Txt, l, Nm, DIVS, True)
                    S.RSbot(c).N = o
                    l = l + o.Length + 1
                    o = GetTextToChar(Txt, l, Nm, vbCrLf, True)
                    S.RSbot(c).Ast = o
                    l = l + o.Length + 2
                    S.RSbot(c).UseSpacing = False
                    S.RSbot(c).Space = 6
                Next
            End If
            ' In the text, the spacing pairs follow the layer lines directly and come before the
            ' 8.152 block, so the blocks do not appear in ascending version order.
            ' GetTextToCharNew moves l by itself, which is why no explicit step follows these
            ' calls.
            If MyVER >= 12.09 Then
                For c = 0 To S.nLtop
                    S.RStop(c).UseSpacing = GetTextToCharNew(Txt, l, DIVS)
                    S.RStop(c).Space = GetTextToCharNew(Txt, l, ControlChars.Cr)
                Next
                For c = 0 To S.nLbot
                    S.RSbot(c).UseSpacing = GetTextToCharNew(Txt, l, DIVS)
                    S.RSbot(c).Space = GetTextToCharNew(Txt, l, ControlChars.Cr)
                Next
            End If
            ' Secondary rebar and the Sh and Sv values come from 8.152 on; older text gets zero
            ' sizes and a single-space rebar name.
            If MyVER >= 8.152 Then
                o = GetTextToChar(Txt, l, Nm, DIVS, True)
                S.Rv.Ast = o
                l = l + o.Length + 1
                o = GetTextToChar(Txt, l, Nm, DIVS, True)
                S.Rv.D = o
                l = l + o.Length + 1
                o = GetTextToChar(Txt, l, Nm, vbCrLf, True)
                S.Rv.Name = o
                l = l + o.Length + 2
                o = GetTextToChar(Txt, l, Nm, DIVS, True)
                S.Sh = o
                l = l + o.Length + 1
                o = GetTextToChar(Txt, l, Nm, vbCrLf, True)
                S.Sv = o
                l = l + o.Length + 2
            Else
                S.Rv.Name = " "
                S.Rv.Ast = 0
                S.Rv.D = 0
                S.Sh = 0
                S.Sv = 0
            End If
            ' T-section side bars and extra web and flange layers exist from 12.01; before that
            ' they are switched off and given defaults based on the first entry of Rebars.
            If MyVER >= 12.01 Then
                S.Tsection_DefineSideBars = GetTextToCharNew(Txt, l, DIVS)
                S.Tsection_HasInnerFlangeReinf = GetTextToCharNew(Txt, l, DIVS)
                S.Tsection_UseWeb2ndLayer = GetTextToCharNew(Txt, l, ControlChars.Cr)
                S.Tsection_RBspace = GetTextToCharNew(Txt, l, ControlChars.Cr)
                RebarFromString(Txt, S.Tsection_RBside, DIVS, l)
                ReinforcementLayerFromString(Txt, l, S.Tsection_Web2ndLayer, DIVS)
                ReinforcementLayerFromString(Txt, l, S.Tsection_InnerFlange, DIVS)
            Else
                S.Tsection_DefineSideBars = False
                S.Tsection_HasInnerFlangeReinf = False
                S.Tsection_UseWeb2ndLayer = False
                S.Tsection_RBside = Rebars(0)
                ' The default side-bar spacing is twelve diameters rounded to MyI.RoundDX
                ' decimals, so D = 1.27 with RoundDX = 1 gives 15.2.
                S.Tsection_RBspace = Math.Round(Rebars(0).D * 12, MyI.RoundDX)
                S.Tsection_Web2ndLayer.nBars = 2
                S.Tsection_Web2ndLayer.R = S.RStop(0).R
            End If

            ' UserRebarsFromString advances l past the user rebar block itself.
            If MyVER >= 12.41 Then
                UserRebarsFromString(Txt, l, S, MyVER, DIVS)
            Else
                S.UseUserRebars = False
                S.UserRebars.Clear()
            End If
            ' Steel beam data is cleared before the version check, so older text ends with no
            ' beams, and parsing again into the same S does not add to an earlier list.
            S.HasSteelBeams = False
            S.SteelSecHasConc = False
            S.SteelBMS.Clear()
            If MyVER >= 12.76 Then
                S.Dinside = GetTextToCharNew(Txt, l, ControlChars.Cr)
                S.HasSteelBeams = GetTextToCharNew(Txt, l, DIVS)
                S.SteelSecHasConc = GetTextToCharNew(Txt, l, ControlChars.Cr)
                ' nv is the highest index rather than a count: -1 means no beams, and 2 reads
                ' three.
                Dim nv As Integer = GetTextToCharNew(Txt, l, ControlChars.Cr)
                If nv >= 0 Then
                    For nvI As Integer = 0 To nv
                        Dim pB As PositionedSteelBeam
                        PositionedSteelBeamFromString(Txt, DIVS, l, pB, MyVER)
                        S.SteelBMS.Add(pB)
                    Next
                End If
            End If
            ' The returned index points just past this section, where the next record in Txt
            ' begins.
            Return l
        End Function


        ''' <summary>
        ''' Produces two lines: the rebar text followed by the layout fields through Y2, then ang1
        ''' and ang2.
        ''' </summary>
        Public Function ReinforcementLayerFullToString(ByRef R As ReinforcementLayer, ByRef DIVS As String) As String
            ReinforcementLayerFullToString = RebarToString(R.R, DIVS) & R.IsCircular & DIVS & R.nBars & DIVS & R.Placement & DIVS & R.RA & DIVS & R.X1 & DIVS & R.X2 & DIVS & R.Y1 & DIVS & R.Y2 & ControlChars.NewLine & R.ang1 & DIVS & R.ang2 & ControlChars.NewLine
        End Function
        ''' <summary>
        ''' Reads the two-line layer form written above and advances nST past it, creating R first
        ''' when it is Nothing. Y2 and ang2 end at a carriage return because they close their lines.
        ''' </summary>
        Public Sub ReinforcementLayerFullFromString(ByRef Txt As String, ByRef nST As Integer, ByRef R As ReinforcementLayer, ByRef DIVS As String)
            If R Is Nothing Then R = New ReinforcementLayer
            RebarFromString(Txt, R.R, DIVS, nST)
            R.IsCircular = GetTextToCharNew(Txt, nST, DIVS)
            R.nBars = GetTextToCharNew(Txt, nST, DIVS)
            R.Placement = GetTextToCharNew(Txt, nST, DIVS)

            R.RA = GetTextToCharNew(Txt, nST, DIVS)
            R.X1 = GetTextToCharNew(Txt, nST, DIVS)
            R.X2 = GetTextToCharNew(Txt, nST, DIVS)
            R.Y1 = GetTextToCharNew(Txt, nST, DIVS)
            R.Y2 = GetTextToCharNew(Txt, nST, ControlChars.Cr)
            R.ang1 = GetTextToCharNew(Txt, nST, DIVS)
            R.ang2 = GetTextToCharNew(Txt, nST, ControlChars.Cr)
        End Sub
        ''' <summary>
        ''' Writes UseUserRebars on one line, the highest list index on the next, and then each
        ''' layer in full form.
        ''' </summary>
        Public Function UserRebarsToString(ByRef S As ConcreteSection, ByRef MyVER As Double, ByRef DIVS As String) As String
            Dim nL As Integer = -1
            UserRebarsToString = UserRebarsToString & S.UseUserRebars & ControlChars.NewLine
            ' nL stays -1 when the list is Nothing, and Count - 1 also gives -1 for an empty list,
            ' so in both cases no layer records follow.
            If Not S.UserRebars Is Nothing Then nL = S.UserRebars.Count - 1
            UserRebarsToString = UserRebarsToString & nL & ControlChars.NewLine
            If nL >= 0 Then
                For i As Integer = 0 To nL
                    UserRebarsToString = UserRebarsToString & ReinforcementLayerFullToString(S.UserRebars(i), DIVS)
                Next
            End If
        End Function
    End Class
End Module
End Namespace
