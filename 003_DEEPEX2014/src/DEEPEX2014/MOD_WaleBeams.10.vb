' Computes stiffness, geometry and axial load for a wale support and draws its cross-section on
' the 2D section view. It also adds, deletes and serializes wale supports as delimited text.
' SetDimensions starts from the stored L, B and R and, depending on Type, replaces them with
' values from DetermineAutoWidthForBoxWaler, DetermineAutoEffectiveRadiusCircularWaler and
' DetermineLengthForCircularWaler; the resulting length, width and radius are the inputs that
' CalculateAxialForce expects. Draw reads either the wale section list or the hydraulic wale list,
' depending on UseHydraulicWalers, and writes the support's X back when positions are not exact.
' ToString and FromString must keep the same field order for saved data to load.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_HydraulicWales
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_Wales
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_WaleBeams


    Partial Public Class WaleSupport
        ''' <summary>
        ''' Returns the lateral spring stiffness of a hydraulic wale and appends a readable trace of
        ''' the calculation to tempCalc. With multiple beams, the inertia and area are multiplied by
        ''' the beam count before any unit conversion.
        ''' </summary>
        Public Function ReturnEquivalentLateralSpringStiffness_HYD(ByRef MyI As ProjectInformation, ByRef WS As HydraulicWale, ByRef tempCalc As String) As Double
            Dim kVal As Double
            Dim E As Double = WS.MainSection.E
            Dim Ixx As Double = WS.MainSection.Ixx
            Dim Arealocal As Double = WS.MainSection.A
            If WS.UseMultipleBeams Then
                Ixx *= WS.nBeams
                Arealocal *= WS.nBeams
            End If
            ' Converts E to the material unit used in the stiffness formulas. EUS uses ConvE,
            ' SINoButtress leaves E as it is, and every other listed option scales by
            ' ConvFY/ConvDX^2. A unit system not listed here leaves E unconverted.
            Select Case MyI.UnitSystem
                Case UnitOption.SI
                    E = E * MyI.ConvFY / MyI.ConvDX ^ 2 'convert t/m2 to material unit
                Case UnitOption.EUS
                    E = E * MyI.ConvE
                Case UnitOption.EuroAnglo
                    E = E * MyI.ConvFY / MyI.ConvDX ^ 2 'convert t/cm2 to material unit
                Case UnitOption.SINoButtress
                    E = E
                Case UnitOption.SINoPost
                    E = E * MyI.ConvFY / MyI.ConvDX ^ 2 'convert ksi to material unit
                Case UnitOption.DNOvsPOST
                    E = E * MyI.ConvFY / MyI.ConvDX ^ 2
            End Select
            ' Area scales with length squared and inertia with length to the fourth, so both must
            ' use the same ConvDX as E for kVal to come out in consistent units.
            Arealocal *= MyI.ConvDX ^ 2  'convert cm2 to material unit in cm2
            Ixx *= MyI.ConvDX ^ 4  'convert cm4 to material unit in cm4
            Dim RadiusVal As Double
            Dim ValCorrect As Double
            ValCorrect = 1

            ' Type 0 is a straight span whose stiffness comes from bending. Types 1 and 2 are
            ' curved, and their stiffness comes from axial ring action over R. Any other Type
            ' leaves kVal at 0.
            Select Case Type
                Case 0
                    Select Case BendingType
                        ' BendingType 0 keeps the factor 5 in the denominator. For example,
                        ' E=200000, Ixx=0.0001 and L=5 give 384*200000*0.0001/(5*625) = 2.4576.
                        ' BendingType 1 drops the 5, giving 12.288. Any other BendingType leaves
                        ' kVal at 0.
                        Case 0
                            'with formula k = 384EI/5L^4
                            kVal = 384 * E * Ixx * ValCorrect / (5 * (L) ^ 4)
                            tempCalc = "* kVal= 384 * E * Ixx / (5 * L^4) = 384 * "
                            tempCalc &= Round(E, 1) & " * " & Round(Ixx, Min(MyI.RoundIX + 6, 10)) & " /(5 * " & Round(L, 3) & "^4) = " & Round(kVal, 8)
                        Case 1
                            'with formula k = 384EI/ L^4
                            kVal = 384 * E * Ixx * ValCorrect / (L) ^ 4
                            tempCalc = "* kVal= 384 * E * Ixx /  L^4 = 384 * "
                            tempCalc &= Round(E, 1) & " * " & Round(Ixx, Min(MyI.RoundIX + 6, 10)) & " / " & Round(L, 3) & "^4 = " & Round(kVal, 8)
                    End Select
                Case 1, 2
                    ' R is used as given here. For example, E=200000, A=0.01 and R=10 give
                    ' 200000*0.01/100 = 20.
                    RadiusVal = R

                    'with formula k = Anet*E/R^2
                    kVal = E * Arealocal * ValCorrect / (RadiusVal) ^ 2
                    tempCalc = "* kVal=  E * Anet /  R^2 =  "
                    tempCalc &= Round(E, 1) & " * " & Round(Arealocal, Min(MyI.RoundIX + 6, 10)) & " / " & Round(RadiusVal, 3) & "^2 = " & Round(kVal, 8)
                Case Else
            End Select
            tempCalc &= vbCrLf
            ' The steel stiffness modifier is a percentage: a value of 50 halves kVal, so 2.4576
            ' becomes 1.2288. A modifier of 0 gives zero stiffness whatever the section.
            tempCalc &= "* Kval = Kval * Stiffness modification for steel/100 = " & Round(kVal, 6) & " * " & Round(Me.StiffModifySteel / 100, 2) & "= "
            kVal = kVal * Me.StiffModifySteel / 100
            tempCalc &= "= " & Round(kVal, 8)
            tempCalc &= vbCrLf
            Return kVal
        End Function
        ''' <summary>
        ''' Draws the wale support's section at its support point in screen coordinates. Colors
        ''' depend on active state, calculation state and the stress-check option. Multiple beams
        ''' are laid out around the support point. When ShowAtExactX is False, MySP.X is overwritten
        ''' from the wall position.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByRef MySP As Support, ByRef MyG As GraphSetting, ByRef SCLP As Double, ByRef SCL As Double, ByRef Xo As Integer, ByRef Zo As Integer, ByRef WLS As List(Of WaleSection), ByRef DS As DesignSection, ByRef MyN As Integer, ByRef ShowStressCheckB As Boolean, ByRef ShowSTRmaxB As Boolean, ByRef ShowSTRmaxGlobalB As Boolean, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowAtExactX As Boolean, ByRef HydraulicWalers As List(Of HydraulicWale), ByRef p3 As Project3D_Deep)
            Dim ColorSTR As Double
            ' Any runtime error, for example an out-of-range SectionIndex, jumps to errderr and
            ' ends the drawing with nothing further drawn.
            On Error GoTo errderr
            Dim MyC As System.Drawing.Color = System.Drawing.Color.Empty
            Dim MyC2 As System.Drawing.Color = System.Drawing.Color.Black
            ' Slab wales start as an unfilled light gray outline; every other section starts with
            ' an empty fill and a black outline.
            If Not UseHydraulicWalers Then
                If WLS(SectionIndex).Type = WaleSectionTypes.Slab Then
                    MyC = System.Drawing.Color.Empty
                    MyC2 = System.Drawing.Color.LightGray
                End If
            End If

            If MySP.IsActive(MyN) Then
                If Not UseHydraulicWalers Then
                    If WLS(SectionIndex).Type = WaleSectionTypes.Slab Then
                        MyC = System.Drawing.Color.LightGray
                        MyC2 = System.Drawing.Color.Black
                    Else
                        MyC = System.Drawing.Color.Black
                    End If
                Else
                    MyC = System.Drawing.Color.Black
                End If
                ' Colors change only once stage 0 of step MyN has been calculated. Transparency
                ' applies the alpha TranLevel to both fill and outline. A stress check instead
                ' colors both from the value ReturnMaxSTR gives, which is printed as STR at the
                ' end.
                If DS.Staging(0).S(MyN).IsCalculated Then

                    If Not ShowStressCheckB Then
                        If ShowTransparentB Then
                            MyC2 = System.Drawing.Color.FromArgb(TranLevel, MyC2.R, MyC2.G, MyC2.B)
                            MyC = System.Drawing.Color.FromArgb(TranLevel, MyC.R, MyC.G, MyC.B)
                        End If
                    Else
                        ColorSTR = ReturnMaxSTR(MyN, MySP, ShowSTRmaxB, ShowSTRmaxGlobalB)
                        MyC = interpolatedColor(ColorSTR)
                        MyC2 = MyC
                    End If

                End If
            End If

            Dim FoundListValue As Boolean = False
            Dim xx As Double
            Dim zz As Double
            Dim Ang As Double
            Dim xb As Double
            Dim zb As Double
            Dim H_Height As Double
            Dim Bf As Double

            Dim x() As Double
            Dim z() As Double
            Dim c As Double
            Dim IsDoubleChannelOnTopPlate As Boolean = False
            Dim xc As Double
            Dim zc As Double
            Dim HID As Integer

            Dim Clear_i As Double
            Dim nBeamsH As Integer
            ' Hydraulic wales take depth, flange width and clearance from the main section, and
            ' their beam count applies only when UseMultipleBeams is set. Ordinary wales are
            ' forced to one beam for slabs or when multiple beams are off.
            If UseHydraulicWalers Then
                nBeamsH = 1
                H_Height = HydraulicWalers(SectionIndex).MainSection.D
                Bf = HydraulicWalers(SectionIndex).MainSection.bf
                Clear_i = HydraulicWalers(SectionIndex).Cclear
                If HydraulicWalers(SectionIndex).UseMultipleBeams Then
                    nBeamsH = HydraulicWalers(SectionIndex).nBeams
                End If

            Else
                nBeamsH = WLS(SectionIndex).nBeams
                If Not WLS(SectionIndex).UseMultipleBeams Then nBeamsH = 1
                If WLS(SectionIndex).Type = WaleSectionTypes.Slab Then nBeamsH = 1
                Clear_i = WLS(SectionIndex).Cclear
                Select Case WLS(SectionIndex).Type
                    Case WaleSectionTypes.Beam
                        H_Height = WLS(SectionIndex).BM.D
                        Bf = WLS(SectionIndex).BM.bf

                    Case WaleSectionTypes.Slab
                        H_Height = WLS(SectionIndex).SL.H
                        Bf = WLS(SectionIndex).SL.Bf

                End Select
            End If
            ' Clearance and height are scaled by ConvDX here. Bf is scaled later, just before the
            ' beam offsets are computed.
            Clear_i *= DS.ProjectInfo.ConvDX
            H_Height = H_Height * DS.ProjectInfo.ConvDX

            ' An inactive support is drawn as a dark gray outline with no fill, overriding the
            ' colors chosen above. FoundListValue is passed on to the section drawing routines.
            If Not MySP.IsActive(MyN) Then
                MyC = System.Drawing.Color.Empty
                MyC2 = System.Drawing.Color.DarkGray
                FoundListValue = True
            End If

            HID = SectionIndex
            Dim Wall1_W As Double
            Wall1_W = DS.Staging(MySP.WallIndex).MyWall.W
            ' When the wall section uses a pile offset, the offset widens Wall1_W for the wall
            ' types tested below. This shifts the center and right-side positions computed next.
            If DS.GetWallSection(MySP.WallIndex, p3).UsePileOffset Then
                If DS.GetWallSection(MySP.WallIndex, p3).UsePileOffset And DS.Staging(MySP.WallIndex).MyWall.WallType = MOD_Walls.WallType.SINGLESHEETWALL Or DS.Staging(MySP.WallIndex).MyWall.WallType = MOD_Walls.WallType.SOLDIERPILE Then
                    Wall1_W += DS.GetWallSection(MySP.WallIndex, p3).PileOffset
                End If
            End If
            If Not ShowAtExactX Then
                'set the X coordinate depending on the position
                Select Case MySP.Position
                    Case -1 'on the left side
                        MySP.X = DS.Staging(MySP.WallIndex).MyWall.X - H_Height / 2
                    Case 0 'at center
                        MySP.X = DS.Staging(MySP.WallIndex).MyWall.X + Wall1_W / 2
                    Case 1 'on the right side
                        MySP.X = DS.Staging(MySP.WallIndex).MyWall.X + Wall1_W + H_Height / 2
                End Select
            End If
            ' Converts model coordinates to pixels: X scales by SCL from Xmin, and Z is flipped
            ' from Ymax because screen Z grows downward.
            xx = Xo + (MySP.X - MyG.Xmin) * SCL
            zz = Zo + (MyG.Ymax - MySP.Z) * MyG.ScaleY

            ' One slot per beam; with a single beam, the only slot is the support point itself.
            ReDim x(nBeamsH - 1)
            ReDim z(nBeamsH - 1)
            x(0) = MySP.X
            z(0) = MySP.Z
            Dim AngDeg As Double
            AngDeg = MySP.Angle
            Ang = MySP.Angle * Math.PI / 180
            ' Converts the support angle to its apparent angle under unequal axis scales. For
            ' example, 45° with ScaleY=2 and SCL=1 gives atan(2), about 63.4°.
            Ang = Math.Atan(MyG.ScaleY * Math.Tan(Ang) / SCL) 'in radians

            Bf = Bf * DS.ProjectInfo.ConvDX

            ' The arm is half the total spread of the beam stack, so the stack is centered on the
            ' support point. For example, three beams with Bf=0.3 and clearance 0.1 give an arm of
            ' 0.4, which is then split into x and z by the angle.
            zc = (nBeamsH - 1) * (Bf + Clear_i) / 2 'location of arm
            xc = zc * Cos(Ang)
            zc = zc * Sin(Ang)
            If UseHydraulicWalers Then
                ' The angle is zeroed before the step offsets are computed, so hydraulic beams
                ' stack with no x step and a z step of Clear_i+H_Height. The arm xc, zc is set
                ' from the same zero angle and step.
                Ang = 0
                If nBeamsH > 1 Then
                    xb = (Clear_i + H_Height) * Sin(Ang)
                    zb = (Clear_i + H_Height) * Cos(Ang)
                    xc = (nBeamsH - 1) * (Clear_i + H_Height) / 2
                    zc = 0


                    ' The first beam is shifted by the arm, and each next beam steps by (xb, zb).
                    ' With a zero angle and a step of 0.4, three beams sit at Z+0.4, Z and Z-0.4.
                    x(0) = MySP.X - zc
                    z(0) = MySP.Z + xc
                    For ii = 1 To nBeamsH - 1
                        x(ii) = x(ii - 1) + xb
                        z(ii) = z(ii - 1) - zb

                    Next
                End If
                ' Each hydraulic beam is converted to pixels separately and drawn unrotated, using
                ' the main section for every beam.
                For ii = 0 To nBeamsH - 1
                    xx = Xo + (x(ii) - MyG.Xmin) * SCL
                    zz = Zo + (MyG.Ymax - z(ii)) * MyG.ScaleY

                    Draw_SteelBeamSection(HydraulicWalers(SectionIndex).MainSection, Ang, g, SCLP, xx, zz, MyC, MyC, IsDoubleChannelOnTopPlate, c, FoundListValue, MyC2)
                Next
            Else
                ' Ordinary steel beams step by flange width plus clearance along the un-zeroed
                ' angle. Only the positions carry the angle, because Ang is reset to 0 before
                ' drawing.
                If WLS(HID).Type = WaleSectionTypes.Beam Then
                    If nBeamsH > 1 Then
                        xb = (Clear_i + Bf) * Sin(Ang)
                        zb = (Clear_i + Bf) * Cos(Ang)


                        x(0) = MySP.X - zc
                        z(0) = MySP.Z + xc
                        For ii = 1 To nBeamsH - 1
                            x(ii) = x(ii - 1) + xb
                            z(ii) = z(ii - 1) - zb

                        Next
                    End If
                End If
                Select Case WLS(HID).Type
                    Case WaleSectionTypes.Beam
                        Ang = 0
                        ' A Section_HD with exactly two beams and multiple beams on is drawn as
                        ' one double-channel shape at the support point, with the clearance as its
                        ' gap, instead of as separate beams.
                        If WLS(HID).BM.Type = MOD_ConcreteSections.SectionType.Section_HD Then
                            If WLS(HID).nBeams = 2 And WLS(HID).UseMultipleBeams Then
                                IsDoubleChannelOnTopPlate = True
                                c = WLS(HID).Cclear
                            End If
                            Draw_SteelBeamSection(WLS(HID).BM, Ang, g, SCLP, xx, zz, MyC, MyC, IsDoubleChannelOnTopPlate, c, FoundListValue, MyC2)
                        Else

                            For ii = 0 To nBeamsH - 1


                                xx = Xo + (x(ii) - MyG.Xmin) * SCL
                                zz = Zo + (MyG.Ymax - z(ii)) * MyG.ScaleY

                                Draw_SteelBeamSection(WLS(HID).BM, Ang, g, SCLP, xx, zz, MyC, MyC, IsDoubleChannelOnTopPlate, c, FoundListValue, MyC2)

                            Next
                        End If
                    Case WaleSectionTypes.Slab
                        ' Slabs are drawn once at the support point, with the original angle in
                        ' degrees and a vertical scale corrected by ScaleY/ScaleX.
                        Draw_SlabSectionDistortedScale(g, WLS(HID).SL, AngDeg, xx, zz, SCLP, SCLP * MyG.ScaleY / MyG.ScaleX, MyC, MyC2, FoundListValue, DS.ProjectInfo)
                End Select


            End If

            ' The STR label is drawn at the last pixel position computed, which is the support
            ' point or the last beam in a stack, and in the fill color.
            If DS.Staging(0).S(MyN).IsCalculated Then
                If Show_MinMax And ShowStressCheckB Then
                    Dim XXC As Integer
                    Dim XXZ As Integer
                    If Cos(Ang) > 0 Then
                        XXC = CInt(xx)
                        XXZ = CInt(zz)
                    Else
                        XXC = CInt(xx)
                        XXZ = CInt(zz)
                    End If
                    Dim MyB As New SolidBrush(MyC)
                    g.DrawString("STR= " & Round(ColorSTR, 3), MyFontSmall, MyB, XXC, XXZ)
                    MyB.Dispose()
                End If
            End If
errderr:
        End Sub
        ''' <summary>
        ''' Appends a new support, copying settings from the previous last entry when there is one,
        ''' and names it by its zero-based index. For example, with 3 existing entries the new one
        ''' is "Wale support 3".
        ''' </summary>
        Public Shared Sub AddWaleSupport(ByRef W As List(Of WaleSupport))
            Dim nn As Integer 'new number of support
            nn = W.Count


            W.Add(New WaleSupport)
            ' Copy is called on the previous last entry with the new entry as argument. An empty
            ' list has no previous entry, so the copy is skipped. With 3 existing
            ' entries the new name is "Wale support 3".
            If nn > 0 Then W(nn - 1).Copy(W(nn))
            W(nn).Name = "Wale support " & nn

        End Sub
        ''' <summary>
        ''' An index outside the list raises an error that the handler absorbs, so the list stays
        ''' unchanged and no error reaches the caller.
        ''' </summary>
        Public Sub DeleteWaleSupport(ByRef W As List(Of WaleSupport), ByVal n As Integer)
            On Error GoTo errg
            W.RemoveAt(n)
            Exit Sub
errg:
        End Sub
        ''' <summary>
        ''' Writes the support as two lines: name and Type, then the geometry and modifier fields.
        ''' From version 19.05 a third line holds UseHydraulicWalers. An empty name is written as a
        ''' single space so the first field is never empty.
        ''' </summary>
        Public Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            Dim sOut As String
            If Name = "" Then Name = " "
            sOut &= Name & DIVS & Me.Type & vbNewLine
            sOut &= Me.B & DIVS & Me.BendingType & DIVS & Me.eccMin & DIVS & Me.eccPercent & DIVS

            sOut &= Me.L & DIVS & Me.Lv & DIVS & Me.R & DIVS & Me.RadiusType & DIVS
            sOut &= Me.SectionIndex & DIVS & Me.StiffModifyConc & DIVS & Me.StiffModifySteel & vbNewLine
            If MyVER >= 19.05 Then sOut &= Me.UseHydraulicWalers & vbNewLine
            Return sOut

        End Function
        ''' <summary>
        ''' Reads fields in exactly the order ToString writes them, advancing nST past each
        ''' delimiter. Type and StiffModifySteel end at line breaks, and the rest end at D. The
        ''' version test must match the one used when writing, or later fields shift.
        ''' </summary>
        Public Sub FromString(ByRef e1 As String, ByRef D As String, ByRef MyVer As Double, ByRef nST As Integer)

            Name = GetTextToCharNew(e1, nST, D)
            Me.Type = GetTextToCharNew(e1, nST, vbNewLine)
            Me.B = GetTextToCharNew(e1, nST, D)
            Me.BendingType = GetTextToCharNew(e1, nST, D)
            Me.eccMin = GetTextToCharNew(e1, nST, D)
            Me.eccPercent = GetTextToCharNew(e1, nST, D)

            Me.L = GetTextToCharNew(e1, nST, D)
            Me.Lv = GetTextToCharNew(e1, nST, D)
            Me.R = GetTextToCharNew(e1, nST, D)
            Me.RadiusType = GetTextToCharNew(e1, nST, D)

            Me.SectionIndex = GetTextToCharNew(e1, nST, D)
            Me.StiffModifyConc = GetTextToCharNew(e1, nST, D)
            Me.StiffModifySteel = GetTextToCharNew(e1, nST, vbNewLine)
            If MyVer >= 19.05 Then
                Me.UseHydraulicWalers = GetTextToCharNew(e1, nST, vbNewLine)
            End If
        End Sub
        ''' <summary>
        ''' Wraps all supports between start and end marker lines. The count line holds the last
        ''' index, W.Count-1, so an empty list writes -1 and no entries.
        ''' </summary>
        Public Function WaleSupportsToString(ByRef W As List(Of WaleSupport), ByRef D As String, ByRef MyVER As Double) As String
            Dim i As Integer
            Dim nn As Integer
            Dim sOut As String
            Dim c As String
            sOut = "*START WALE SUPPORT DATA" & vbNewLine
            nn = W.Count - 1
            sOut &= nn & vbNewLine
            'write the array of walers
            If nn >= 0 Then
                For i = 0 To nn
                    c = W(i).ToString(D, MyVER)
                    sOut &= c
                Next
            End If
            sOut &= "* END WALER SUPPORT DATA" & vbNewLine

            Return sOut
        End Function
        ''' <summary>
        ''' Skips the start marker, reads the last index, and rebuilds the list from scratch. A
        ''' stored -1 yields an empty list. The final read consumes the end marker so nST lands on
        ''' the next block.
        ''' </summary>
        Public Sub WaleSupportsFromString(ByRef W As List(Of WaleSupport), ByRef e1 As String, ByRef nST As Integer, ByRef MyVER As Double, ByRef D As String)
            Dim a As String
            Dim i As Integer
            Dim nn As Integer
            a = GetTextToCharNew(e1, nST, vbNewLine)
            nn = GetTextToCharNew(e1, nST, vbNewLine)

            W.Clear()
            If nn >= 0 Then
                For i = 0 To nn
                    W.Add(New WaleSupport)
                    W(i).FromString(e1, D, MyVER, nST)


                Next
            End If
            a = GetTextToCharNew(e1, nST, vbNewLine)

        End Sub

        ''' <summary>
        ''' Returns the depth of a beam section or the thickness of a slab in drawing units. A
        ''' section type other than beam or slab returns 0.
        ''' </summary>
        Public Function WaleSupportEffectiveWidth(ByRef WLS As List(Of WaleSection), ByRef MyI As ProjectInformation) As Double
            Dim MyW As Double = Nothing
            Select Case WLS(SectionIndex).Type
                Case WaleSectionTypes.Beam
                    MyW = WLS(SectionIndex).BM.D
                Case WaleSectionTypes.Slab
                    MyW = WLS(SectionIndex).SL.H
            End Select
            MyW *= MyI.ConvDX
            Return MyW
        End Function

        ''' <summary>
        ''' RadiusType 1 uses the stored L. RadiusType 0 caps L at PI*R/6 and snaps it to a chord
        ''' that divides the circle evenly. For example, R=10 and L=3 give an angle of
        ''' 2*asin(0.15)=0.3012, rounded to 21 segments, so the length becomes 20*sin(PI/21), about
        ''' 2.981. Any other RadiusType returns 0.
        ''' </summary>
        Public Function DetermineLengthForCircularWaler(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef SP As Support, ByRef MyR As Double) As Double
            Dim MyL As Double
            If Me.RadiusType = 1 Then
                'the length of the waler is given directly
                MyL = L
            ElseIf Me.RadiusType = 0 Then
                'the radius of the curve waler is determined automatically, dependent on the geometry of the wall model
                'with a given length of circular beam, the radius must be calculated
                Dim ll As Double = Me.L
                ll = Min(ll, PI * MyR / 6)
                Dim Ang1 As Double = 2 * Math.Asin(0.5 * ll / MyR)

                Dim nToDevide As Integer = CInt(2 * PI / Ang1)
                Ang1 = 2 * PI / nToDevide 'angle to get on half of length
                MyL = 2 * MyR * Math.Sin(Ang1 / 2) 'line half of L

            End If
            Return MyL
        End Function

        ''' <summary>
        ''' The width is computed only for ShapeType 1; otherwise the stored B is returned. For a
        ''' wall with DR_Side up to 0, the width runs from the support to the project's right edge;
        ''' otherwise it runs from the first left surface point to the support.
        ''' </summary>
        Public Function DetermineAutoWidthForBoxWaler(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef SP As Support) As Double
            Dim W As Double = Me.B
            If DS.ShapeType <> 1 Then Return W
            Dim Wall1_B As Double
            Dim Wall2_B As Double
            If DS.Staging(0).S(MyN).DR_Side <= 0 Then
                Wall1_B = (DS.ProjectInfo.Right - SP.X)
            Else
                Wall1_B = SP.X - DS.Staging(0).S(0).SurfaceL(0).X
            End If
            ' The second wall is consulted only when GetNumberOfWalls is positive, because
            ' Staging(1) is read here.
            If DS.GetNumberOfWalls() > 0 Then
                If DS.Staging(1).S(MyN).DR_Side <= 0 Then
                    Wall2_B = (DS.ProjectInfo.Right - SP.X)
                Else
                    Wall2_B = SP.X - DS.Staging(0).S(0).SurfaceL(0).X
                End If
                'if the support is around an angle then the distance of the waler to the support point changes.
                'angle on left & right
                If DS.Staging(0).S(MyN).DR_Side < 0 And DS.Staging(1).S(MyN).DR_Side > 0 Then
                    Dim X0 As Double = (DS.Staging(1).MyWall.X + DS.Staging(0).S(MyN).SurfaceR(0).X)
                    W = Math.Abs(X0)
                End If
            End If

            ' The returned width is the value computed for the wall that carries the support,
            ' WallIndex 0 or 1.
            Select Case SP.WallIndex
                Case 0
                    W = Wall1_B
                Case 1
                    W = Wall2_B
            End Select
            Return W
        End Function

        ''' <summary>
        ''' Gives the radius of a curved wale from the distance to the project's right edge or from
        ''' the left surface, using the same side rule as the box width. It returns 0 when WallIndex
        ''' is neither 0 nor 1.
        ''' </summary>
        Public Function DetermineAutoEffectiveRadiusCircularWaler(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef SP As Support) As Double
            Dim MyR As Double
            Dim Wall1_B As Double
            Dim Wall2_B As Double
            If DS.Staging(0).S(MyN).DR_Side <= 0 Then
                Wall1_B = (DS.ProjectInfo.Right - SP.X)
            Else
                Wall1_B = SP.X - DS.Staging(0).S(0).SurfaceL(0).X
            End If
            If DS.GetNumberOfWalls() > 0 Then
                If DS.Staging(1).S(MyN).DR_Side <= 0 Then
                    Wall2_B = (DS.ProjectInfo.Right - SP.X)
                Else
                    Wall2_B = SP.X - DS.Staging(0).S(0).SurfaceL(0).X
                End If
                'if the support is around an angle then the distance of the waler to the support point changes.
                'angle between the left to the middle
                If DS.Staging(0).S(MyN).DR_Side < 0 And DS.Staging(1).S(MyN).DR_Side > 0 Then
                    Dim X0 As Double = (DS.Staging(1).MyWall.X + DS.Staging(0).S(MyN).SurfaceR(0).X) / 2
                    Select Case SP.WallIndex
                        Case 0
                            Wall1_B = Math.Abs(X0 - SP.X)
                        Case 1
                            Wall2_B = Math.Abs(SP.X - X0)
                    End Select
                End If
                'angle between the right to the middle
                If DS.Staging(0).S(MyN).DR_Side > 0 And DS.Staging(1).S(MyN).DR_Side < 0 Then
                    Dim X0 As Double = (DS.Staging(1).MyWall.X + DS.Staging(0).S(MyN).SurfaceR(0).X) / 2
                    Select Case SP.WallIndex
                        Case 0
                            Wall1_B = Math.Abs(X0 - SP.X)
                        Case 1
                            Wall2_B = Math.Abs(SP.X - X0)
                    End Select
                End If
            End If
            Select Case SP.WallIndex
                Case 0
                    MyR = Wall1_B
                Case 1
                    MyR = Wall2_B
            End Select
            Return MyR
        End Function
        ''' <summary>
        ''' Returns the axial force for the given width, length and radius, all taken from
        ''' SetDimensions. Type 0 takes half the width times Fx; for example, B=10 and Fx=5 give 25.
        ''' Type 2 reduces to R times Fx. Any other Type returns 0.
        ''' </summary>
        Public Function CalculateAxialForce(ByRef SP As Support, ByRef MyN As Integer, ByRef MyB As Double, ByRef MyL As Double, ByRef MyR As Double) As Double
            Dim P As Double
            Select Case Me.Type
                Case 0
                    P = MyB * SP.Fx(MyN) / 2
                Case 1
                    'axial load for circular waler
                    'half of circular waler
                    Dim ll As Double = MyL
                    ' Here the length cap is PI*R/3. The span is snapped to a whole number of
                    ' segments the same way as in DetermineLengthForCircularWaler.
                    ll = Min(ll, PI * MyR * 2 / 6)
                    Dim Ang1 As Double = 2 * Math.Asin(0.5 * ll / MyR)

                    Dim nToDevide As Integer = CInt(2 * PI / Ang1)
                    Ang1 = 2 * PI / nToDevide 'angle to get on half of length
                    Dim MySpanL As Double = 2 * MyR * Math.Sin(Ang1 / 2) 'line half of L
                    'direct axial force of each beam section
                    Dim F0 As Double = MySpanL * SP.Fx(MyN)
                    Dim xvector As Double


                    P = SP.Fx(MyN) * MyR

                    ' The force is the sum of |sin| of each segment angle from 0 to a full turn,
                    ' times the segment load F0, divided by 4. For example, 4 segments give sines
                    ' of 0, 1, 0, 1 and 0, so P = 2*F0/4 = F0/2.
                    P = 0
                    For i = 0 To nToDevide
                        xvector = Ang1 * (i)
                        P += Abs(Math.Sin(xvector)) * F0

                    Next
                    P /= 4
                Case 2
                    P = MyR * 2 * SP.Fx(MyN) / 2
            End Select
            Return P
        End Function
        ''' <summary>
        ''' Fills the output length, width and radius from the stored fields, then replaces them per
        ''' Type so CalculateAxialForce receives consistent values. Type 0 in ShapeType 1 uses the
        ''' excavation length and the automatic width. Types 1 and 2 take an automatic radius when
        ''' RadiusType is 0. Type 1 derives the chord length from that radius, and Type 2 sets the
        ''' length to 0.
        ''' </summary>
        Public Sub SetDimensions(ByRef MyL As Double, ByRef MyB As Double, ByRef MyR As Double, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef SP As Support)
            MyL = L
            MyB = B
            MyR = Me.R
            Select Case Me.Type
                Case 0
                    If DS.ShapeType = 1 Then
                        MyL = DS.ExcavationLength
                        MyB = Me.DetermineAutoWidthForBoxWaler(DS, MyN, SP)
                    End If
                Case 1
                    If Me.RadiusType = 0 Then
                        'the radius of the curve waler is determined automatically, dependent on the geometry of the wall model
                        MyR = DetermineAutoEffectiveRadiusCircularWaler(DS, MyN, SP)
                    End If
                    MyL = DetermineLengthForCircularWaler(DS, MyN, SP, MyR)
                Case 2
                    If Me.RadiusType = 0 Then
                        'the radius of the curve waler is determined automatically, dependent on the geometry of the wall model
                        MyR = DetermineAutoEffectiveRadiusCircularWaler(DS, MyN, SP)
                    End If
                    MyL = 0
            End Select
        End Sub

    End Class

End Module
End Namespace
