' Draws a wale beam's cross-section on a Graphics surface, colours it by its stress-check ratio,
' writes it to and reads it from a delimited text record, and builds per-stage and global
' envelopes of its stress checks and forces. Draw and DrawBase place the wale the same way: the
' model point (x, z) is mapped to pixels through Xo, Zo, MyG.Xmin, MyG.Ymax, SCL and MyG.ScaleY,
' and several beams are spread across the wale width. Colouring uses ReturnMaxSTR, which reads the
' fields that SetEnvelopeStages fills and that SetInitialGlobalEnvelopes copies into the global
' fields. Envelopes must therefore be set before global values or stress colours are used.
' ToString and FromString must use the same field order and the same version thresholds.
Option Explicit On
Namespace DEEPEX2014
Partial Module MOD_WaleBeams
    Partial Class WaleBeam
        ''' <summary>
        ''' Draws one section per beam, chosen by WalerSectionType: 1 reads HydraulicWalers, 0 reads
        ''' WLS (a steel beam or a slab, by WLS Type), and 2 builds a section from
        ''' TimberWalerSections. Each list is indexed by Index. Any runtime error, such as an index
        ''' past a list's end, jumps to err_ and ends the sub without raising.
        ''' </summary>
        Public Sub Draw(ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef SCLP As Double, ByRef SCL As Double, ByRef Xo As Integer, ByRef Zo As Integer, ByRef WLS As List(Of MOD_Wales.WaleSection), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef ShowStressCheckB As Boolean, ByRef ShowSTRmaxB As Boolean, ByRef ShowSTRmaxGlobalB As Boolean, ByRef HydraulicWalers As List(Of MOD_HydraulicWales.HydraulicWale), ByRef TimberWalerSections As List(Of MOD_TimberSections.TimberSection))
            On Error GoTo err_
            Dim myBrush As SolidBrush, BackColor As System.Drawing.Color = Drawing.Color.LightGray, P1 As Double, P2 As Double, f As Boolean, LL As Double, STRtemp As Double
            Dim PenColor As System.Drawing.Color = Color.Black
            ' Type 2 starts with a wood fill colour, which the stress colouring below may replace.
            If Me.WalerSectionType = 2 Then BackColor = Drawing.Color.BurlyWood
            '***STRESS CHECK COLORS
            If ShowStressCheckB Then
                ' Stress colouring needs the wale to be active in stage MyN and that stage of the
                ' first staging to be calculated. Otherwise STRtemp stays 0 and the fill keeps its
                ' default colour.
                If Me.IsActive(MyN) Then
                    If DS.Staging(0).S(MyN).IsCalculated Then
                        STRtemp = Me.ReturnMaxSTR(MyN, ShowSTRmaxB, ShowSTRmaxGlobalB)
                        BackColor = interpolatedColor(STRtemp)
                        ' The outline takes the stress colour only for type 1, and for type 0 when
                        ' the WLS entry's Type is 0. Other cases keep a black outline.
                        If Me.WalerSectionType = 1 Then
                            PenColor = BackColor
                        ElseIf Me.WalerSectionType = 0 Then
                            If WLS(Index).Type = 0 Then
                                PenColor = BackColor
                            End If
                        End If
                    End If
                End If
            End If
            '************************************************** Check if wale is included
            Dim n As Integer, Ix As Integer, IsTransparent As Boolean = False
            Dim nB As Integer, CclearEF As Double, BFEF As Double
            'define the HydraulicWalers parameters
            Select Case Me.WalerSectionType
                Case 1
                    nB = 1
                    If HydraulicWalers(Index).UseMultipleBeams Then
                        nB = HydraulicWalers(Index).nBeams
                        BFEF = HydraulicWalers(Index).MainSection.bf
                        CclearEF = HydraulicWalers(Index).Cclear
                    End If
                Case 0
                    nB = WLS(Index).nBeams
                    If WLS(Index).UseMultipleBeams = False Then nB = 1
                    CclearEF = WLS(Index).Cclear
                    If WLS(Index).Type = 0 Then BFEF = WLS(Index).BM.bf
                Case 2
                    nB = 1
                    CclearEF = 0
                    BFEF = TimberWalerSections(Index).b
            End Select
            ' Both widths are scaled by ConvDX because they are then added to Me.x and Me.z.
            CclearEF *= DS.ProjectInfo.ConvDX
            BFEF *= DS.ProjectInfo.ConvDX
            ' An inactive wale is drawn transparent with a grey outline, whatever colour was
            ' chosen above.
            If Me.IsActive(MyN) = False Then
                BackColor = System.Drawing.Color.Empty
                PenColor = Drawing.Color.DarkGray
                IsTransparent = True
            End If
            Ix = Index 'WALEs ORDER NUMRATION POINTER TO TYPE WALE
            '*****************************
            Dim xx As Double = Xo + (Me.x - MyG.Xmin) * SCL   'the starting point of the wale
            Dim zz As Double = Zo + (MyG.Ymax - Me.z) * MyG.ScaleY
            ' Holds one base point per beam. With a single beam only index 0 is used, and it stays
            ' at (x, z). If nB is 0 the arrays are empty, the next line raises an error, and the
            ' sub ends through err_.
            Dim xbA(nB - 1) As Double, zbA(nB - 1) As Double 'the bottom corners of the horizontal (with no angle) wale 
            xbA(0) = Me.x : zbA(0) = Me.z
            Dim AngleR As Double = Me.Angle
            '***FIRST DEFINE LOCATION PROPERTIES
            Dim cosA As Double = Me.Angle * Math.PI / 180
            ' Despite its name, cosA holds an angle in radians. Because the axes use different
            ' scales, the angle's tangent is multiplied by ScaleY/SCL. For example, 45° with
            ' ScaleY = 2 and SCL = 1 gives atan(2) ≈ 63.4°.
            cosA = Math.Atan(MyG.ScaleY * Math.Tan(cosA) / SCL)
            ' W is half the distance from the first beam's base point to the last. For example, 3
            ' beams with bf 0.3 and gap 0.1 give W = 2 × 0.4 / 2 = 0.4.
            Dim W As Double = (nB - 1) * (BFEF + CclearEF) / 2
            Dim deltaX As Double = W * Math.Cos(cosA), deltaY As Double = W * Math.Sin(cosA)
            Select Case Me.WalerSectionType
                Case 1 'hydraulicwaler 
                    If nB > 1 Then
                        P1 = (CclearEF + BFEF) * Math.Sin(cosA)
                        P2 = (CclearEF + BFEF) * Math.Cos(cosA)
                        ' The first beam is offset by W across the wale direction, and each later
                        ' beam steps back by bf + gap, so the group is centred on (x, z). At angle
                        ' 0 with W = 0.4, zbA runs z + 0.4, z, z − 0.4.
                        xbA(0) = Me.x - deltaY : zbA(0) = Me.z + deltaX
                        For n = 1 To nB - 1
                            xbA(n) = xbA(n - 1) + P1
                            zbA(n) = zbA(n - 1) - P2
                        Next
                    End If
                    'now actually draw the wale sections along the section of the wale
                    cosA = Me.Angle
                    For n = 0 To nB - 1
                        xx = Xo + (xbA(n) - MyG.Xmin) * SCL
                        zz = Zo + (MyG.Ymax - zbA(n)) * MyG.ScaleY
                        Draw_SteelBeamSection(HydraulicWalers(Ix).MainSection, cosA, g, SCLP, xx, zz, BackColor, BackColor, f, LL, IsTransparent, PenColor)
                    Next
                    ' zz moves below z on screen by half the total width of all beams and gaps.
                    ' The stress label further down uses this point, together with the last beam's
                    ' xx.
                    zz = Zo + (MyG.Ymax - Me.z + 0.5 * (HydraulicWalers(Ix).MainSection.bf * DS.ProjectInfo.ConvDX * nB) + 0.5 * HydraulicWalers(Ix).Cclear * (nB - 1) * DS.ProjectInfo.ConvDX) * MyG.ScaleY
                Case 0
                    If WLS(Ix).Type = 0 Then
                        If nB > 1 Then
                            P1 = (CclearEF + BFEF) * Math.Sin(cosA)
                            P2 = (CclearEF + BFEF) * Math.Cos(cosA)
                            xbA(0) = Me.x - deltaY : zbA(0) = Me.z + deltaX
                            For n = 1 To nB - 1
                                xbA(n) = xbA(n - 1) + P1
                                zbA(n) = zbA(n - 1) - P2
                            Next
                        End If
                    End If
                    Select Case WLS(Ix).Type
                        Case 0
                            cosA = Me.Angle
                            ' With beam type code 3, the whole wale is drawn in one call at the
                            ' wale point without the per-beam loop. f is True, and LL holds the
                            ' gap, only when exactly two beams are in use.
                            If WLS(Ix).BM.Type = 3 Then
                                If WLS(Ix).nBeams = 2 And WLS(Ix).UseMultipleBeams Then
                                    f = True : LL = WLS(Ix).Cclear
                                End If
                                Draw_SteelBeamSection(WLS(Ix).BM, cosA, g, SCLP, xx, zz, BackColor, BackColor, f, LL, IsTransparent, PenColor)
                            Else
                                ' Any beam type code other than 0, 2 or 3 is replaced by 0 before
                                ' the beams are drawn.
                                If WLS(Ix).BM.Type <> 0 And WLS(Ix).BM.Type <> 2 Then WLS(Ix).BM.Type = 0
                                For n = 0 To nB - 1
                                    xx = Xo + (xbA(n) - MyG.Xmin) * SCL
                                    zz = Zo + (MyG.Ymax - zbA(n)) * MyG.ScaleY
                                    Draw_SteelBeamSection(WLS(Ix).BM, cosA, g, SCLP, xx, zz, BackColor, BackColor, f, LL, IsTransparent, PenColor)
                                Next
                            End If
                            ' Sets the label point half the total beam-and-gap width below z, the
                            ' same way as the hydraulic branch.
                            zz = Zo + (MyG.Ymax - Me.z + 0.5 * (WLS(Ix).BM.bf * DS.ProjectInfo.ConvDX * nB) + 0.5 * WLS(Ix).Cclear * (nB - 1) * DS.ProjectInfo.ConvDX) * MyG.ScaleY
                        Case 1
                            ' A slab is drawn once at the wale point, using AngleR, the angle in
                            ' degrees.
                            Call Draw_SlabSection(g, WLS(Ix).SL, AngleR, xx, zz, SCLP, BackColor, PenColor, IsTransparent, DS.ProjectInfo)
                            ' Sets the label point half the slab width below z.
                            zz = Zo + (MyG.Ymax - Me.z + WLS(Ix).SL.Bf * DS.ProjectInfo.ConvDX / 2) * MyG.ScaleY
                    End Select
                    '************************END
                Case 2 'timber walers
                    cosA = Me.Angle
                    Dim TempS As SteelBeam
                    ' The timber section is drawn as a SteelBeam with depth D, width b and type
                    ' code 6, at the wale point. zz is not moved afterwards, so the label sits at
                    ' that point.
                    TempS.D = TimberWalerSections(Ix).D : TempS.bf = TimberWalerSections(Ix).b : TempS.Type = 6
                    Draw_SteelBeamSection(TempS, cosA, g, SCLP, xx, zz, BackColor, BackColor, f, LL, IsTransparent, PenColor)
            End Select
            '****
            If DS.Staging(0).S(MyN).IsCalculated Then
                ' Show_MinMax is not declared in this method. The label uses the fill colour and
                ' shows STRtemp, which is 0 when the wale was inactive in stage MyN.
                If Show_MinMax And ShowStressCheckB Then
                    Dim Xstart As Integer, Ystart As Integer
                    ' When the cosine of the wale angle (degrees) is not positive, the label is
                    ' shifted left by its own measured width.
                    If Math.Cos(Me.Angle * Math.PI / 180) > 0 Then
                        Xstart = xx : Ystart = zz
                    Else
                        Xstart = xx - g.MeasureString("STR= " & Math.Round(STRtemp, 3), MyFontSmall, 150).Width
                        Ystart = zz
                    End If
                    ' A new brush is made for each label and disposed right after the text is
                    ' drawn.
                    myBrush = New SolidBrush(BackColor)
                    g.DrawString("STR= " & Math.Round(STRtemp, 3), MyFontSmall, myBrush, Xstart, Ystart)
                    myBrush.Dispose()
                End If
            End If
            ' Exit Sub keeps normal completion from running into err_. The label does nothing, so
            ' errors are silently dropped.
            Exit Sub
err_:
        End Sub
        ''' <summary>
        ''' Places and colours a single given WaleSection the same way as Draw's type 0 branch. It
        ''' has no hydraulic or timber case and draws no stress label.
        ''' </summary>
        Public Sub DrawBase(ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef SCLP As Double, ByRef SCL As Double, ByRef Xo As Integer, ByRef Zo As Integer, ByRef WLS As MOD_Wales.WaleSection, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef ShowStressCheckB As Boolean, ByRef ShowSTRmaxB As Boolean, ByRef ShowSTRmaxGlobalB As Boolean)
            On Error GoTo err_
            Dim BackColor As System.Drawing.Color = Drawing.Color.LightGray, f As Boolean, LL As Double, STRtemp As Double
            Dim PenColor As System.Drawing.Color = Color.Black

            '***STRESS CHECK COLORS
            If ShowStressCheckB Then
                If Me.IsActive(MyN) Then
                    If DS.Staging(0).S(MyN).IsCalculated Then
                        STRtemp = Me.ReturnMaxSTR(MyN, ShowSTRmaxB, ShowSTRmaxGlobalB)
                        BackColor = interpolatedColor(STRtemp)
                        ' Only a WLS of Type 0 gets the stress colour on its outline.
                        If WLS.Type = 0 Then PenColor = BackColor
                    End If
                End If
            End If
            '************************************************** Check if wale is included
            Dim n As Integer, Ix As Integer, IsTransparent As Boolean = False
            ' Beam count, gap and flange width are set as in Draw. A slab (Type other than 0)
            ' leaves BFEF at 0, so the spread W depends only on the gap.
            Dim nB As Integer = WLS.nBeams, CclearEF As Double, BFEF As Double
            If WLS.UseMultipleBeams = False Then nB = 1
            CclearEF = WLS.Cclear
            CclearEF *= DS.ProjectInfo.ConvDX
            If WLS.Type = 0 Then BFEF = WLS.BM.bf
            BFEF *= DS.ProjectInfo.ConvDX
            If Me.IsActive(MyN) = False Then
                BackColor = System.Drawing.Color.Empty
                PenColor = Drawing.Color.DarkGray
                IsTransparent = True
            End If
            Ix = Index 'WALEs ORDER NUMRATION POINTER TO TYPE WALE
            '*****************************
            Dim xx As Double = Xo + (Me.x - MyG.Xmin) * SCL   'the starting point of the wale
            Dim zz As Double = Zo + (MyG.Ymax - Me.z) * MyG.ScaleY
            Dim xbA(nB - 1) As Double, zbA(nB - 1) As Double 'the bottom corners of the horizontal (with no angle) wale 
            xbA(0) = Me.x : zbA(0) = Me.z
            Dim AngleR As Double = Me.Angle
            '***FIRST DEFINE LOCATION PROPERTIES
            Dim cosA As Double = Me.Angle * Math.PI / 180
            cosA = Math.Atan(MyG.ScaleY * Math.Tan(cosA) / SCL)
            Dim W As Double = (nB - 1) * (BFEF + CclearEF) / 2
            Dim deltaX As Double = W * Math.Cos(cosA), deltaY As Double = W * Math.Sin(cosA)
            Dim P1 As Double, P2 As Double
            If WLS.Type = 0 Then
                ' Spreads beam base points across the wale exactly as in Draw, but only for more
                ' than one beam of Type 0.
                If nB > 1 Then
                    P1 = (CclearEF + BFEF) * Math.Sin(cosA)
                    P2 = (CclearEF + BFEF) * Math.Cos(cosA)
                    xbA(0) = Me.x - deltaY : zbA(0) = Me.z + deltaX
                    For n = 1 To nB - 1
                        xbA(n) = xbA(n - 1) + P1
                        zbA(n) = zbA(n - 1) - P2
                    Next
                End If
            End If
            Select Case WLS.Type
                Case 0
                    ' The angle passed to the drawing routines is the wale's own angle in degrees,
                    ' not the adjusted radian value.
                    cosA = Me.Angle
                    If WLS.BM.Type = 3 Then
                        If WLS.nBeams = 2 And WLS.UseMultipleBeams Then
                            f = True : LL = WLS.Cclear
                        End If
                        Draw_SteelBeamSection(WLS.BM, cosA, g, SCLP, xx, zz, BackColor, BackColor, f, LL, IsTransparent, PenColor)
                    Else
                        ' Any type other than 0, 2 and 3 is set to 0. WLS is ByRef, so the caller's section
                        ' changes too.
                        If WLS.BM.Type <> 0 And WLS.BM.Type <> 2 Then WLS.BM.Type = 0
                        For n = 0 To nB - 1
                            xx = Xo + (xbA(n) - MyG.Xmin) * SCL
                            zz = Zo + (MyG.Ymax - zbA(n)) * MyG.ScaleY
                            Draw_SteelBeamSection(WLS.BM, cosA, g, SCLP, xx, zz, BackColor, BackColor, f, LL, IsTransparent, PenColor)
                        Next
                    End If
                Case 1
                    Call Draw_SlabSection(g, WLS.SL, AngleR, xx, zz, SCLP, BackColor, PenColor, IsTransparent, DS.ProjectInfo)
            End Select
            '************************END
            '****
err_:
        End Sub
        ''' <summary>
        ''' Returns the largest stress-check ratio for one of three scopes: the global fields when
        ''' Show_GlobalB is set, otherwise the envelope fields when Show_ENV is set, otherwise stage
        ''' MyN's values. Global and envelope scopes compare only the V and general checks.
        ''' SetEnvelopeStages folds the M check into StressCheckmax, so the envelope scope still
        ''' covers M.
        ''' </summary>
        Public Function ReturnMaxSTR(ByRef MyN As Integer, ByRef Show_ENV As Boolean, ByRef Show_GlobalB As Boolean) As Double
            Dim STRtemp As Double
            If Show_GlobalB Then
                STRtemp = Math.Max(Me.StressCheckVmaxGlobal, Me.StressCheckmaxGlobal)
                STRtemp = Math.Max(Me.StressCheckVmaxGlobal, STRtemp)
            Else
                If Show_ENV Then
                    STRtemp = Math.Max(Me.StressCheckVmax, Me.StressCheckmax)
                    STRtemp = Math.Max(Me.StressCheckVmax, STRtemp)
                Else
                    STRtemp = Math.Max(Me.StressCheckM(MyN), Me.StressCheck(MyN))
                    STRtemp = Math.Max(Me.StressCheckV(MyN), STRtemp)
                End If
            End If
            ReturnMaxSTR = STRtemp
        End Function
        ''' <summary>
        ''' Builds the record that FromString reads back. It is one D-separated line of fields
        ''' ending in a newline, then IsActive's upper bound, one line per stage flag, and the
        ''' section type when MyVER is at least 12.49. tempXface is written only from 8.18 on, so
        ''' the reader must be given the same MyVER.
        ''' </summary>
        Public Overloads Function ToString(ByRef D As String, ByRef MyVER As Double) As String
            ' An empty name becomes a single space, so the record never starts with an empty
            ' field. This also changes Me.Name itself.
            If Me.Name = "" Then Me.Name = " "
            '************* 1ST LINE
            ToString &= Me.Name & D
            ToString &= Me.x & D
            ToString &= Me.z & D
            ToString &= Me.Angle & D
            ToString &= Me.TypeUnbracedY & D
            ToString &= Me.LunbracedY & D
            ToString &= Me.LuserY & D
            ToString &= Me.Ntype & D
            ToString &= Me.Npercent & D
            ToString &= Me.Nuser & D
            ToString &= Me.BaseType & D
            ToString &= Me.IsPointLoad & D
            ToString &= Me.Index & D
            If MyVER >= 8.18 Then ToString &= Me.tempXface & D
            ToString &= Me.Wallindex & D
            ToString &= Me.Supportindex & vbNewLine
            Dim n As Integer, nUbound As Integer
            nUbound = Me.IsActive.GetUpperBound(0)
            ' The upper bound is written, not the count. A bound of 3 is followed by four flag
            ' lines, read back by FromString's 0-to-nC loop.
            ToString &= nUbound & vbNewLine
            For n = 0 To nUbound
                ToString &= Me.IsActive(n) & vbNewLine
            Next
            If MyVER >= 12.49 Then ToString &= Me.WalerSectionType & vbNewLine
        End Function
        Public Sub FromString(ByRef e1 As String, ByRef nST As Integer, ByRef D As String, ByRef MyVER As Double)
            '**********************************************************************
            '*************READ THE STRING POINTER IS DEFINED IN D
            Dim n As Integer, nC As Integer
            ' Each value is read from e1 by GetTextToCharNew, with nST passed by reference to
            ' every call. D ends the first-line fields, and vbNewLine ends Supportindex and every
            ' later line.
            Me.Name = ModMain.GetTextToCharNew(e1, nST, D)
            Me.x = CDbl(ModMain.GetTextToCharNew(e1, nST, D))
            Me.z = CDbl(ModMain.GetTextToCharNew(e1, nST, D))
            Me.Angle = CDbl(ModMain.GetTextToCharNew(e1, nST, D))
            Me.TypeUnbracedY = CInt(ModMain.GetTextToCharNew(e1, nST, D))
            Me.LunbracedY = CDbl(ModMain.GetTextToCharNew(e1, nST, D))
            Me.LuserY = CDbl(ModMain.GetTextToCharNew(e1, nST, D))
            Me.Ntype = CDbl(ModMain.GetTextToCharNew(e1, nST, D))
            Me.Npercent = CDbl(ModMain.GetTextToCharNew(e1, nST, D))
            Me.Nuser = CDbl(ModMain.GetTextToCharNew(e1, nST, D))
            Me.BaseType = CInt(ModMain.GetTextToCharNew(e1, nST, D))
            Me.IsPointLoad = CBool(ModMain.GetTextToCharNew(e1, nST, D))
            Me.Index = CInt(ModMain.GetTextToCharNew(e1, nST, D))
            If MyVER >= 8.18 Then Me.tempXface = CDbl(ModMain.GetTextToCharNew(e1, nST, D))
            Me.Wallindex = CInt(ModMain.GetTextToCharNew(e1, nST, D))
            Me.Supportindex = CInt(ModMain.GetTextToCharNew(e1, nST, vbNewLine))
            nC = ModMain.GetTextToCharNew(e1, nST, vbNewLine)
            ' ResetInputStages(nC) is called before the loop writes IsActive(0) through
            ' IsActive(nC).
            Call ResetInputStages(nC)
            For n = 0 To nC
                ' The text flag written by ToString is converted implicitly to the Boolean array
                ' element.
                Me.IsActive(n) = ModMain.GetTextToCharNew(e1, nST, vbNewLine)
            Next
            ' The section-type field is read only from version 12.49 on; earlier records get type
            ' 0. The field may hold Boolean text or a number: "True" maps to 1, "False" to 0, and
            ' anything else goes through CInt.
            If MyVER >= 12.49 Then
                Dim wst As String = ModMain.GetTextToCharNew(e1, nST, vbNewLine)
                Select Case wst.ToUpper
                    Case "TRUE" : Me.WalerSectionType = 1
                    Case "FALSE" : Me.WalerSectionType = 0
                    Case Else : Me.WalerSectionType = CInt(wst)
                End Select
            Else : Me.WalerSectionType = 0
            End If
        End Sub
        '*************
        Public Sub ReadFileLineAndResetN(ByRef e As String, ByRef nFILE As Integer, ByRef n As Integer)
            ' LineInput drops the line ending, so a newline is added back for reads that stop at
            ' vbNewLine. The read position n restarts at 0 for the new line.
            e = LineInput(nFILE) & vbNewLine : n = 0
        End Sub
        ''' <summary>
        ''' Rebuilds this wale's envelopes from active stages only: the largest stress checks, the
        ''' absolute moments, shears and axial force, and iSTmaxCHK, the stage with the highest
        ''' ratio. Every value starts at 0, so ratios below 0 leave the envelopes at 0. Any
        ''' exception, for example from an IsActive that is Nothing, ends the loop and keeps what
        ''' was gathered so far.
        ''' </summary>
        Public Sub SetEnvelopeStages()
            '********************************
            StressCheckMmax = 0
            StressCheckmax = 0
            StressCheckVmax = 0
            MxxMax = 0
            MyyMax = 0
            VxxMax = 0
            VyyMax = 0
            Pmax = 0
            Dim n As Integer, nSTAGEs As Integer, MySTRmax As Double
            Try
                nSTAGEs = Me.IsActive.GetUpperBound(0)
                Me.iSTmaxCHK = 0
                For n = 0 To nSTAGEs
                    If Me.IsActive(n) Then
                        StressCheckMmax = Math.Max(StressCheckMmax, Me.StressCheckM(n))
                        StressCheckmax = Math.Max(StressCheckmax, Me.StressCheck(n))

                        ' StressCheckmax also takes in the running M maximum, so it ends as the
                        ' larger of the general and M checks.
                        StressCheckmax = Math.Max(StressCheckmax, StressCheckMmax)

                        StressCheckVmax = Math.Max(StressCheckVmax, Me.StressCheckV(n))
                        Dim STRtemp As Double = Math.Max(Me.StressCheck(n), Me.StressCheckM(n))
                        STRtemp = Math.Max(STRtemp, Me.StressCheckV(n))
                        ' Because of >=, ties go to the later stage: ratios 0.8, 0.9, 0.9 in
                        ' stages 0 to 2 give iSTmaxCHK = 2. If every active ratio is 0, the last
                        ' active stage is picked.
                        If STRtemp >= MySTRmax Then MySTRmax = STRtemp : Me.iSTmaxCHK = n
                        MxxMax = Math.Max(MxxMax, Math.Abs(Me.Mxx(n)))
                        ' Moment envelopes also include the absolute MxLLsup and MyLLsup values of
                        ' each stage.
                        MxxMax = Math.Max(MxxMax, Math.Abs(Me.MxLLsup(n)))
                        MyyMax = Math.Max(MyyMax, Math.Abs(Me.Myy(n)))
                        MyyMax = Math.Max(MyyMax, Math.Abs(Me.MyLLsup(n)))
                        VxxMax = Math.Max(VxxMax, Math.Abs(Me.Vxx(n)))
                        VyyMax = Math.Max(VyyMax, Math.Abs(Me.Vyy(n)))
                        Pmax = Math.Max(Pmax, Math.Abs(Me.P(n)))
                        '***
                        MyyMax = Math.Max(MyyMax, Math.Abs(Me.MyLLsup(n)))

                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Rebuilds the envelopes of every wale in W, not of Me. A failure in one wale is ignored,
        ''' so the rest are still processed.
        ''' </summary>
        Public Sub SetEnvelopeStages(ByRef W As List(Of MOD_WaleBeams.WaleBeam))
            If W.Count = 0 Then Exit Sub 'match the envelopes to the stages...
            Try
                Dim n As Integer
                For n = 0 To W.Count - 1
                    Try
                        W(n).SetEnvelopeStages()
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Copies each wale's current envelopes into its global fields, so it must run after
        ''' SetEnvelopeStages. The values replace earlier globals rather than being compared with
        ''' them.
        ''' </summary>
        Public Sub SetInitialGlobalEnvelopes(ByRef W1 As List(Of MOD_WaleBeams.WaleBeam))
            If W1.Count = 0 Then Exit Sub
            Dim n As Integer, nC As Integer = W1.Count - 1
            For n = 0 To nC
                W1(n).StressCheckmaxGlobal = W1(n).StressCheckmax
                W1(n).StressCheckMmaxGlobal = W1(n).StressCheckMmax
                W1(n).StressCheckVmaxGlobal = W1(n).StressCheckVmax
                W1(n).PmaxGlobal = W1(n).Pmax
                W1(n).MxxMaxGlobal = W1(n).MxxMax
                W1(n).VxxMaxGlobal = W1(n).VxxMax
                W1(n).MyyMaxGlobal = W1(n).MyyMax
                W1(n).VyyMaxGlobal = W1(n).VyyMax
            Next
        End Sub
    End Class
End Module
End Namespace
