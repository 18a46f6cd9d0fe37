' Reads and writes concrete-section data as XML, copies and compares whole sections, totals
' reinforcement, and rebuilds user-defined bar lines from a section outline. Reinforcement lives
' in one of two places. The per-face arrays RStop, RSbot, RSleft and RSright hold it normally, and
' the UserRebars list of layers holds it when UseUserRebars is set. The three counting routines
' each choose their source by that flag. Copy moves section settings field by field and Matches
' checks them field by field against another section. Each XML writer emits element names that the
' matching reader selects on, so both sides must change together.
Option Explicit On
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MODstandardNORMALS
Namespace DEEPEX2014
Partial Module MOD_ConcreteSections
    Partial Public Class ConcreteSection
        ''' <summary>
        ''' Writes one PositionedSteelBeam element with the given id, its x and y position, its
        ''' IsInternal flag and the nested steel beam; the element is closed here, so the caller
        ''' only handles any enclosing list.
        ''' </summary>
        Public Sub WritePositionedSteelBeamToXML(ByRef SBM As PositionedSteelBeam, ByRef x As System.Xml.XmlWriter, ByRef id As String)
            '
            'Subroutine writes the given positioned steel beam to the provided xml writer
            '
            'item starting section is already written
            '
            x.WriteStartElement("PositionedSteelBeam")
            x.WriteAttributeString("id", id)
            '
            '
            x.WriteElementString("x", CStr(SBM.x))
            'mm
            x.WriteElementString("y", CStr(SBM.y))
            'mm
            x.WriteElementString("IsInternal", CStr(SBM.IsInternal))
            '
            WriteSteelBeamToXML(SBM.BM, x, "SteelBeam", "SteelBeamSection")
            '
            x.WriteEndElement() 'item 'VertBar'
        End Sub
        ''' <summary>
        ''' Fills SBM from a node written by WritePositionedSteelBeamToXML; children are matched by
        ''' local name, so their order does not matter, unknown children are skipped and a missing
        ''' child leaves the existing value in SBM.
        ''' </summary>
        Public Sub ReadPositionedSteelBeamToXML(ByRef SBM As PositionedSteelBeam, ByRef x1 As System.Xml.XmlNode)
            'Reads the positioned steel beam settings from xml
            ''*************************************
            'It is assumed that the Concrete section is valid before reading
            ''******************************************
            Dim x2 As System.Xml.XmlNode


            For Each x2 In x1.ChildNodes
                Select Case x2.LocalName
                    Case "x"
                        ' CDbl and CBool throw on text they cannot convert, and no handler in this
                        ' routine catches it, so a malformed value ends the read with the earlier
                        ' fields already set.
                        SBM.x = CDbl(x2.InnerText)
                    Case "y"
                        SBM.y = CDbl(x2.InnerText)
                    Case "IsInternal"
                        SBM.IsInternal = CBool(x2.InnerText)
                    Case "SteelBeamSection"
                        ReadSteelBeamFromXML(SBM.BM, x2)
                End Select
            Next x2
            '
        End Sub
        ''' <summary>
        ''' Counts bars from one source only: the UserRebars layers when UseUserRebars is set,
        ''' otherwise the per-face sets. Example: two user layers with 4 and 6 bars give 10,
        ''' whatever the face arrays hold.
        ''' </summary>
        Function ReturnNumberOfBars() As Integer
            '
            'returns total number of concrete reinforcing rebars in section
            '
            '
            Dim i As Integer
            Dim n As Integer
            ReturnNumberOfBars = 0
            If Me.UseUserRebars Then
                For Each rl In Me.UserRebars
                    ReturnNumberOfBars += rl.nBars
                Next
            Else
                ' Each face array is optional; a Nothing array adds nothing, while a present array
                ' is summed from index 0 through its upper bound.
                If Not (RStop Is Nothing) Then
                    n = RStop.GetUpperBound(0)
                    For i = 0 To n
                        ReturnNumberOfBars += RStop(i).N
                    Next i
                End If
                '
                If Type = 4 Then
                Else
                    ' Reached for every Type except 4; for Type 4 only the top sets above are
                    ' counted, so a single top set with N = 8 gives 8 even if bottom sets exist.
                    If Not (RSbot Is Nothing) Then
                        n = RSbot.GetUpperBound(0)
                        For i = 0 To n
                            ReturnNumberOfBars += RSbot(i).N
                        Next i
                    End If
                    If Not (RSleft Is Nothing) Then
                        n = RSleft.GetUpperBound(0)
                        For i = 0 To n
                            ReturnNumberOfBars += RSleft(i).N
                        Next i
                    End If
                    If Not (RSright Is Nothing) Then
                        n = RSright.GetUpperBound(0)
                        For i = 0 To n
                            ReturnNumberOfBars += RSright(i).N
                        Next i
                    End If
                End If
            End If
            '
        End Function
        ''' <summary>
        ''' Sums nBars times bar area Ast over the source chosen by UseUserRebars. Example: a top
        ''' set of 4 bars with Ast 314 and a bottom set of 3 bars with Ast 201 give 4*314 + 3*201 =
        ''' 1859 for a type that includes bottom sets.
        ''' </summary>
        Function ReturnTotalLongBarArea() As Double
            '
            'returns total area of longitudinal rebars in section
            '
            '
            Dim i As Integer
            Dim n As Integer
            ' When PrestressType is 1 the result is 0 before any bars are read, so neither
            ' reinforcement source is consulted.
            If Me.PrestressType = 1 Then Return 0
            ReturnTotalLongBarArea = 0
            If Me.UseUserRebars Then
                For Each rl In Me.UserRebars
                    ReturnTotalLongBarArea += rl.nBars * rl.R.Ast
                Next
            Else
                If Not (RStop Is Nothing) Then
                    n = RStop.GetUpperBound(0)
                    For i = 0 To n
                        ReturnTotalLongBarArea += RStop(i).N * RStop(i).R.Ast
                    Next i
                End If
                ' Types 4, 7 and 8 take only the top sets; every other type also adds bottom, left
                ' and right sets. This differs from ReturnNumberOfBars, which excludes only Type
                ' 4.
                If Type = 4 Then
                ElseIf Type = 7 Then
                ElseIf Type = 8 Then
                Else
                    If Not (RSbot Is Nothing) Then
                        n = RSbot.GetUpperBound(0)
                        For i = 0 To n
                            ReturnTotalLongBarArea += RSbot(i).N * RSbot(i).R.Ast
                        Next i
                    End If
                    If Not (RSleft Is Nothing) Then
                        n = RSleft.GetUpperBound(0)
                        For i = 0 To n
                            ReturnTotalLongBarArea += RSleft(i).N * RSleft(i).R.Ast
                        Next i
                    End If
                    If Not (RSright Is Nothing) Then
                        n = RSright.GetUpperBound(0)
                        For i = 0 To n
                            ReturnTotalLongBarArea += RSright(i).N * RSright(i).R.Ast
                        Next i
                    End If
                End If
            End If
            '
        End Function
        ''' <summary>
        ''' Scans the same bar source as ReturnTotalLongBarArea, including its Type 4, 7 and 8 rule,
        ''' and keeps the rebar with the greatest D.
        ''' </summary>
        Function ReturnMaxBar() As Rebar
            '
            'returns the rebar with the largest diameter in section
            '
            '
            Dim i As Integer
            Dim n As Integer
            ' The starting value is a new Rebar; a bar replaces the current result only when its D
            ' is strictly greater, so among equal diameters the first one met is kept, and if no
            ' bar exceeds the new Rebar's D that new object is returned.
            ReturnMaxBar = New Rebar
            If Me.UseUserRebars Then
                For Each rl In Me.UserRebars
                    If rl.R.D > ReturnMaxBar.D Then ReturnMaxBar = rl.R
                Next
            Else
                If Not (RStop Is Nothing) Then
                    n = RStop.GetUpperBound(0)
                    For i = 0 To n
                        If RStop(i).R.D > ReturnMaxBar.D Then ReturnMaxBar = RStop(i).R
                    Next i
                End If
                ' Same rule as in ReturnTotalLongBarArea: for Types 4, 7 and 8 only the top sets
                ' are scanned.
                If Type = 4 Then
                ElseIf Type = 7 Then
                ElseIf Type = 8 Then
                Else
                    If Not (RSbot Is Nothing) Then
                        n = RSbot.GetUpperBound(0)
                        For i = 0 To n
                            If RSbot(i).R.D > ReturnMaxBar.D Then ReturnMaxBar = RSbot(i).R
                        Next i
                    End If
                    If Not (RSleft Is Nothing) Then
                        n = RSleft.GetUpperBound(0)
                        For i = 0 To n
                            If RSleft(i).R.D > ReturnMaxBar.D Then ReturnMaxBar = RSleft(i).R
                        Next i
                    End If
                    If Not (RSright Is Nothing) Then
                        n = RSright.GetUpperBound(0)
                        For i = 0 To n
                            If RSright(i).R.D > ReturnMaxBar.D Then ReturnMaxBar = RSright(i).R
                        Next i
                    End If
                End If
            End If
            '
        End Function
        '
    
        Sub Copy(ByRef S2 As ConcreteSection)
            '
            'copies the given section into S2 
            '
            '

            Dim i, imax, ibot, iL, iR As Integer
            ' Copies this section into S2; when S2 is Nothing a new ConcreteSection(0) is created
            ' and, because S2 is ByRef, handed back to the caller. Array sizes are fixed first,
            ' then scalar settings, then each rebar set is cloned element by element.
            Dim er As Exception
            If S2 Is Nothing Then S2 = New ConcreteSection(0)
            S2.TreatAsSlab = TreatAsSlab
            '
            'set array sizes
            Try
                ' GetUpperBound throws when RStop or RSbot is Nothing; the handler then uses one
                ' top and one bottom layer and resets this section's own layers to those sizes, so
                ' the clone loops below have elements to read.
                imax = RStop.GetUpperBound(0)
                ibot = RSbot.GetUpperBound(0)
                If Not RSleft Is Nothing Then iL = RSleft.GetUpperBound(0) Else iL = -1
                If Not RSright Is Nothing Then iR = RSright.GetUpperBound(0) Else iR = -1
            Catch er
                imax = 0
                ibot = 0
                Call ConcElResetReinforcementLayers(Me, 0, 0)
            End Try
            ' This section's nLtop and nLbot are set to the array upper bounds, so the counts
            ' passed to S2 and later compared by Matches agree with the arrays. Example: an RStop
            ' of three sets gives nLtop = 2.
            nLtop = imax
            nLbot = ibot
            '
            Call ConcElResetReinforcementLayers(S2, imax, ibot)
            '
            'copy basic properties
            S2.Name = Name
            S2.Section = Section
            ' Type and the dimension and strength fields are copied by CopyBasicDimensions; Type
            ' is assigned again below with the same value.
            Call CopyBasicDimensions(S2)
            S2.UseMultipleLayers = UseMultipleLayers
            S2.nLtop = nLtop
            S2.nLbot = nLbot
            S2.Rv = Rv
            S2.Sv = Sv
            S2.Sh_crit = Sh_crit
            S2.Sv_crit = Sv_crit
            S2.Sh = Sh
            S2.IsSpiral = IsSpiral
            S2.omega = omega
            S2.ConcMatIndex = ConcMatIndex
            S2.RebarMatIndex = RebarMatIndex
            S2.TimberMatIndex = TimberMatIndex
            S2.UseGFRP = UseGFRP
            S2.GFRPmatIndex = GFRPmatIndex
            S2.N_stirrup_legs = N_stirrup_legs
            S2.Alpha = Alpha
            S2.Theta = Theta
            S2.Type = Type
            S2.Shear_Spacing = Shear_Spacing
            S2.Shear_Spacing_Critical = Shear_Spacing_Critical
            '
            'copy rebars
            For i = 0 To imax
                ' Each set is cloned into the slot prepared by ConcElResetReinforcementLayers(S2,
                ' imax, ibot), which these loops rely on to size S2's arrays to at least imax and
                ' ibot.
                S2.RStop(i) = RStop(i).clone
                '
            Next
            For i = 0 To ibot
                S2.RSbot(i) = RSbot(i).clone
            Next
            ' The left and right bounds are read again here; a missing array, or an empty one
            ' whose upper bound is -1, leaves S2's array as Nothing.
            If Not RSleft Is Nothing Then iL = RSleft.GetUpperBound(0) Else iL = -1
            If iL >= 0 Then
                ReDim S2.RSleft(iL)
                For i = 0 To iL
                    If Not RSleft(i) Is Nothing Then
                        S2.RSleft(i) = RSleft(i).clone
                    Else
                        ' A Nothing entry is first replaced in this section by a new
                        ' ReinforcementSet, so both sections end with a set at that index.
                        RSleft(i) = New ReinforcementSet
                        S2.RSleft(i) = RSleft(i).clone
                    End If
                Next
            Else
                S2.RSleft = Nothing
            End If
            If Not RSright Is Nothing Then iR = RSright.GetUpperBound(0) Else iR = -1
            If iR >= 0 Then
                ReDim S2.RSright(iR)
                For i = 0 To iR
                    If Not RSright(i) Is Nothing Then
                        S2.RSright(i) = RSright(i).clone
                    Else
                        RSright(i) = New ReinforcementSet
                        S2.RSright(i) = RSright(i).clone
                    End If
                Next
            Else
                S2.RSright = Nothing
            End If
            S2.UseUserRebars = UseUserRebars
            ' S2's user layers are cleared and refilled through copyReinforcmentLayer, one per
            ' layer in order, so S2 keeps the count and sequence that Matches compares index by
            ' index.
            S2.UserRebars.Clear()
            If Not UserRebars Is Nothing Then
                Dim i1 As Integer = UserRebars.Count - 1
                Dim RL As ReinforcementLayer
                For i = 0 To i1
                    RL = New ReinforcementLayer
                    RL = copyReinforcmentLayer(UserRebars(i))
                    S2.UserRebars.Add(RL)
                Next
            End If
            S2.Tsection_DefineSideBars = Tsection_DefineSideBars
            S2.Tsection_RBside = Tsection_RBside
            S2.Tsection_RBspace = Tsection_RBspace
            S2.Tsection_HasInnerFlangeReinf = Tsection_HasInnerFlangeReinf
            S2.Tsection_InnerFlange = Tsection_InnerFlange
            S2.Tsection_UseWeb2ndLayer = Tsection_UseWeb2ndLayer
            S2.Tsection_Web2ndLayer = Tsection_Web2ndLayer
            S2.UseSingleLayer = UseSingleLayer
            S2.HasSteelBeams = HasSteelBeams
            S2.SteelBMS.Clear()
            S2.SteelSecHasConc = SteelSecHasConc
            ' S2's steel-beam list, cleared above, is refilled with this section's beams in the
            ' same order.
            If SteelBMS.Count > 0 Then
                Dim i1 As Integer = SteelBMS.Count - 1
                For i = 0 To i1
                    S2.SteelBMS.Add(SteelBMS(i))
                Next
            End If
            ' The prestressing data is copied through PRS's own Copy into S2.PRS.
            PRS.Copy(S2.PRS)
            S2.UseFiberReinforcement = UseFiberReinforcement
            S2.fiberReinfPercent = fiberReinfPercent
            S2.Fe3 = Fe3
        End Sub

        ''' <summary>
        ''' Copies Type, MyColor, the section values E, Ixx, Iyy and A, flange and web sizes, H and
        ''' W, and the strength and limit values; Copy calls this, so a field added here also
        ''' reaches full copies.
        ''' </summary>
        Sub CopyBasicDimensions(ByRef S2 As ConcreteSection)
            '
            'copies the basic dimensions and strength info of section into new section
            '
            '
            S2.Type = Type
            S2.MyColor = MyColor
            S2.E = E
            S2.Ixx = Ixx
            S2.Iyy = Iyy
            S2.A = A
            S2.Tf = Tf
            S2.Tw = Tw
            S2.Bf = Bf
            S2.H = H
            S2.W = W
            S2.Fc = Fc
            S2.Fcd = Fcd
            S2.Fy = Fy
            S2.Fyd = Fyd
            S2.Fall = Fall
            S2.Fmax = Fmax
            S2.Mmax = Mmax
            '
            '
        End Sub

        ''' <summary>
        ''' Returns True only when every checked field equals its counterpart exactly; doubles are
        ''' compared with &lt;&gt;, so values differing only in the last digit fail. Checks run in
        ''' order and the first difference returns False.
        ''' </summary>
        Function Matches(ByRef S2 As ConcreteSection) As Boolean
            '
            'returns True if second section matches this one....
            '
            '
            Dim i As Integer
            Dim i1 As Integer
            ' A Nothing S2 is replaced by a new ConcreteSection(0), which the caller receives
            ' through ByRef, and comparison goes on against it.
            If S2 Is Nothing Then S2 = New ConcreteSection(0)
            If S2.Name <> Name Then Return False
            If S2.Type <> Type Then Return False
            If S2.PrestressType <> PrestressType Then Return False
            If S2.TreatAsSlab <> TreatAsSlab Then Return False
            If S2.Section <> Section Then Return False
            If S2.E <> E Then Return False
            If S2.Ixx <> Ixx Then Return False
            If S2.Iyy <> Iyy Then Return False
            If S2.A <> A Then Return False
            If S2.Tf <> Tf Then Return False
            If S2.Tw <> Tw Then Return False
            If S2.Bf <> Bf Then Return False
            If S2.H <> H Then Return False
            If S2.W <> W Then Return False
            If S2.Fc <> Fc Then Return False
            If S2.Fcd <> Fcd Then Return False
            If S2.Fy <> Fy Then Return False
            If S2.Fyd <> Fyd Then Return False
            If S2.Fall <> Fall Then Return False
            If S2.Fmax <> Fmax Then Return False
            If S2.Mmax <> Mmax Then Return False
            If S2.UseMultipleLayers <> UseMultipleLayers Then Return False
            If S2.nLtop <> nLtop Then Return False
            If S2.nLbot <> nLbot Then Return False
            'Check Reinforcement Stuff
            If nLtop >= 0 Then
                For i = 0 To nLtop
                    If RStop(i).Ast <> S2.RStop(i).Ast Then Return False
                Next
            End If
            If nLbot >= 0 Then
                For i = 0 To nLbot
                    If RSbot(i).Ast <> S2.RSbot(i).Ast Then Return False
                Next
            End If
            ' The shear bar Rv is compared by both area and name.
            If S2.Rv.Ast <> Rv.Ast Then Return False
            If S2.Rv.Name <> Rv.Name Then Return False
            If S2.Sv <> Sv Then Return False
            If S2.Sh_crit <> Sh_crit Then Return False
            If S2.Sv_crit <> Sv_crit Then Return False
            If S2.Sh <> Sh Then Return False
            If S2.IsSpiral <> IsSpiral Then Return False
            If S2.omega <> omega Then Return False
            If S2.ConcMatIndex <> ConcMatIndex Then Return False
            If S2.RebarMatIndex <> RebarMatIndex Then Return False
            If S2.UseGFRP <> UseGFRP Then Return False
            If S2.GFRPmatIndex <> GFRPmatIndex Then Return False
            If S2.N_stirrup_legs <> N_stirrup_legs Then Return False
            If S2.Alpha <> Alpha Then Return False
            If S2.Theta <> Theta Then Return False
            If S2.Shear_Spacing <> Shear_Spacing Then Return False
            If S2.Shear_Spacing_Critical <> Shear_Spacing_Critical Then Return False
            If S2.UseUserRebars <> UseUserRebars Then Return False
            ' User layers must match in count and, index by index, in bar area, bar count, angles,
            ' cover c and end coordinates; the same layers in a different order compare unequal.
            If UserRebars IsNot Nothing Then
                i1 = UserRebars.Count - 1
                If S2.UserRebars.Count <> UserRebars.Count Then Return False
                For i = 0 To i1
                    If S2.UserRebars(i).R.Ast <> UserRebars(i).R.Ast Then Return False
                    If S2.UserRebars(i).nBars <> UserRebars(i).nBars Then Return False
                    If S2.UserRebars(i).ang1 <> UserRebars(i).ang1 Then Return False
                    If S2.UserRebars(i).ang2 <> UserRebars(i).ang2 Then Return False
                    If S2.UserRebars(i).c <> UserRebars(i).c Then Return False
                    If S2.UserRebars(i).X1 <> UserRebars(i).X1 Then Return False
                    If S2.UserRebars(i).X2 <> UserRebars(i).X2 Then Return False
                    If S2.UserRebars(i).Y1 <> UserRebars(i).Y1 Then Return False
                    If S2.UserRebars(i).Y2 <> UserRebars(i).Y2 Then Return False
                Next
            End If
            '
            If S2.Tsection_DefineSideBars <> Tsection_DefineSideBars Then Return False
            ' Only the Name of the T-section side bar and of the inner-flange and second-web-layer
            ' rebars is compared, not their other properties.
            If S2.Tsection_RBside.Name <> Tsection_RBside.Name Then Return False
            If S2.Tsection_RBspace <> Tsection_RBspace Then Return False
            If S2.Tsection_HasInnerFlangeReinf <> Tsection_HasInnerFlangeReinf Then Return False
            If S2.Tsection_InnerFlange.R.Name <> Tsection_InnerFlange.R.Name Then Return False
            If S2.Tsection_UseWeb2ndLayer <> Tsection_UseWeb2ndLayer Then Return False
            If S2.Tsection_Web2ndLayer.R.Name <> Tsection_Web2ndLayer.R.Name Then Return False
            '
            'steel section
            If S2.HasSteelBeams <> HasSteelBeams Then Return False
            If S2.SteelSecHasConc <> SteelSecHasConc Then Return False
            Return True
        End Function
        '
        Sub WriteUserBarSettingsToXML(ByRef x As System.Xml.XmlWriter)
            '
            'Subroutine writes reinforcment settings of concrete section to XML writer x
            '
            Dim i As Integer
            '
            x.WriteStartElement("UserBarSettings")
            ' NoUserLayers below holds the highest index, not the count: three layers write 2 and
            ' an empty list writes -1. Each layer follows as a ReinforcementLayer element with id
            ' RL0, RL1 and so on.
            x.WriteAttributeString("id", "All") 'location of the wall that this applies to
            x.WriteElementString("UseUserBars", CStr(UseUserRebars))
            i = UserRebars.Count - 1
            x.WriteElementString("NoUserLayers", CStr(i))
            For i1 = 0 To i
                WriteReinforcementLayerToXML(x, "RL" & CStr(i1), UserRebars(i1))
            Next
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Clears UserRebars and UseUserRebars first, then rebuilds the list from the
        ''' ReinforcementLayer children in document order; NoUserLayers is read into nL, but the
        ''' list length comes from the number of layer elements found.
        ''' </summary>
        Sub ReadUserBarSettingsXML(ByRef XL As System.Xml.XmlNode)
            'Reads the wall rebar settings from xml
            '
            'It is assumed that the Concrete section is valid before reading
            '
            On Error Resume Next
            ' With On Error Resume Next a failing conversion skips only that statement, so a bad
            ' UseUserBars text leaves the flag False and reading goes on.
            UserRebars.Clear()
            UseUserRebars = False
            Dim x2 As System.Xml.XmlNode
            Dim nL As Integer
            Dim iL As Integer = -1
            For Each x2 In XL.ChildNodes
                Select Case x2.LocalName
                    Case "UseUserBars"
                        UseUserRebars = CBool(x2.InnerText)
                    Case "NoUserLayers"
                        nL = CInt(x2.InnerText)
                    Case "ReinforcementLayer"
                        ' iL tracks the index of the layer just added, so
                        ' ReadReinforcementLayerXML fills the new last element.
                        iL += 1
                        UserRebars.Add(New ReinforcementLayer)
                        ReadReinforcementLayerXML(x2, UserRebars(iL))
                End Select
            Next x2
            '
        End Sub

        ''' <summary>
        ''' Writes one layer under the element name GENNAME, by default ReinforcementLayer, the name
        ''' ReadUserBarSettingsXML selects on; each field becomes a child element whose name
        ''' ReadReinforcementLayerXML matches.
        ''' </summary>
        Sub WriteReinforcementLayerToXML(ByRef x As System.Xml.XmlWriter, ByRef id As String, ByRef RL As ReinforcementLayer, Optional GENNAME As String = "ReinforcementLayer")
            '
            'Subroutine writes the given reinforcement layer to the provided xml writer
            '
            'item starting section is already written
            '
            x.WriteStartElement(GENNAME)
            x.WriteAttributeString("id", id) 'location of the wall that this applies to
            '
            x.WriteElementString("ang1", CStr(RL.ang1))
            x.WriteElementString("ang2", CStr(RL.ang2))
            x.WriteElementString("c", CStr(RL.c))
            x.WriteElementString("cIsToOuter", CStr(RL.cIsToOuter))
            x.WriteElementString("IsCircular", CStr(RL.IsCircular))
            x.WriteElementString("nBars", CStr(RL.nBars))
            ' RA is stored under the name Radius and read back into RA by that name.
            x.WriteElementString("Radius", CStr(RL.RA))
            x.WriteElementString("x1", CStr(RL.X1))
            x.WriteElementString("x2", CStr(RL.X2))
            x.WriteElementString("y1", CStr(RL.Y1))
            x.WriteElementString("y2", CStr(RL.Y2))
            x.WriteElementString("Placement", CStr(RL.Placement))
            ' The bar is nested as Rebar_steel with id 1, the child name the reader passes to
            ' ReadRebarXML.
            Call WriteRebarToXML(x, "1", RL.R, "Rebar_steel")
            x.WriteEndElement() 'item 'VertBar'
        End Sub
        ''' <summary>
        ''' Fills RL from a layer node; a Nothing RL is first replaced by a new layer, returned to
        ''' the caller through ByRef. Children may come in any order, and missing ones keep the
        ''' layer's current values.
        ''' </summary>
        Sub ReadReinforcementLayerXML(ByRef xL As System.Xml.XmlNode, ByRef RL As ReinforcementLayer)

            'Reads the reinforcement layer settings from xml
            '
            'It is assumed that the Concrete section is valid before reading
            '
            On Error Resume Next
            ' Under On Error Resume Next a child whose text fails to convert is skipped and the
            ' remaining children are still read.
            Dim x11 As System.Xml.XmlNode
            If RL Is Nothing Then RL = New ReinforcementLayer
            ' Placement is reset to 0 before reading, so a node without a Placement child yields 0
            ' rather than an earlier value.
            RL.Placement = 0
            For Each x11 In xL.ChildNodes
                Select Case x11.LocalName
                    Case "ang1"
                        RL.ang1 = CDbl(x11.InnerText)
                    Case "ang2"
                        RL.ang2 = CDbl(x11.InnerText)
                    Case "c"
                        RL.c = CDbl(x11.InnerText)
                    Case "cIsToOuter"
                        RL.cIsToOuter = CBool(x11.InnerText)
                    Case "IsCircular"
                        RL.IsCircular = CBool(x11.InnerText)
                    Case "nBars"
                        RL.nBars = CInt(x11.InnerText)
                    Case "Radius"
                        RL.RA = CDbl(x11.InnerText)
                    Case "x1"
                        RL.X1 = CDbl(x11.InnerText)
                    Case "x2"
                        RL.X2 = CDbl(x11.InnerText)
                    Case "y1"
                        RL.Y1 = CDbl(x11.InnerText)
                    Case "y2"
                        RL.Y2 = CDbl(x11.InnerText)
                    Case "Rebar_steel"
                        Call ReadRebarXML(x11, RL.R)
                    Case "Placement"
                        RL.Placement = CInt(x11.InnerText)
                End Select
            Next x11
            '
        End Sub

        ''' <summary>
        ''' Replaces UserRebars with lines built from polygons(1) of the detailed section and the
        ''' top cover, choosing the outline by Type; a Type outside 0 to 4 leaves the list empty
        ''' after the Clear.
        ''' </summary>
        Sub ResetUserBarLinesFromGeneral(ByRef DS As ConcreteDetailedSection, ByRef MyI As ProjectInformation)
            'Resets the User Bar Lines to match general bar settings of section
            '
            '
            Dim c As Double
            Dim dxL As Double
            Dim p1 As New sNodeCl
            Dim p2 As New sNodeCl
            ' The cover of the first top set is scaled by MyI.ConvDC / MyI.ConvDX, so RStop(0) has
            ' to exist; c is used only by the circular case.
            c = RStop(0).C * MyI.ConvDC / MyI.ConvDX
            ' p1 and p2 start as the armin and armax results over the vertices of polygons(1);
            ' Type 0 passes them on unchanged.
            p2 = DS.MyPoly.armax(DS.MyPoly.polygons(1).vertex)
            p1 = DS.MyPoly.armin(DS.MyPoly.polygons(1).vertex)
            Me.UserRebars.Clear()
            Select Case Me.Type
                Case 0 'BoxMBconc
                    Call AddReinforcementLinesFromRect(p1, p2)
                Case 1 'IMBConc
                    ' Types 1 and 2 keep the y values but take x from vertices 5 and 6 of
                    ' polygons(1), narrowing the rectangle passed to
                    ' AddReinforcementLinesFromRect.
                    p2.x = DS.MyPoly.polygons(1).vertex(5).x
                    p1.x = DS.MyPoly.polygons(1).vertex(6).x
                    Call AddReinforcementLinesFromRect(p1, p2)
                Case 2 'IMZconc
                    p2.x = DS.MyPoly.polygons(1).vertex(5).x
                    p1.x = DS.MyPoly.polygons(1).vertex(6).x
                    Call AddReinforcementLinesFromRect(p1, p2)
                Case 3 'Tsection
                    ' Type 3 takes the larger and smaller x of vertices 1 and 5, so the order of
                    ' those two vertices does not matter.
                    p2.x = Math.Max(DS.MyPoly.polygons(1).vertex(1).x, DS.MyPoly.polygons(1).vertex(5).x)
                    p1.x = Math.Min(DS.MyPoly.polygons(1).vertex(1).x, DS.MyPoly.polygons(1).vertex(5).x)
                    Call AddReinforcementLinesFromRect(p1, p2)
                Case 4 'circular
                    ' The circular bars are centred on the origin with dxL = H - 2c, for example H
                    ' = 600 and c = 50 give 500, and use the bar and count of the first top set.
                    p2.x = 0
                    p2.y = 0
                    dxL = H - 2 * c
                    Call AddCircularUserBars(dxL, p2, RStop(0).R, CInt(RStop(0).N))
            End Select
        End Sub
        '
    End Class

End Module
End Namespace
