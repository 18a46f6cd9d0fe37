' Looks up a combined sheet-pile system by designation in one of three tab-delimited tables under
' ParentDirectory\TXTdata, fills a SteelBeam, a SheetPile for the single sheet and a second
' SheetPile for the combined section, converts them to the project unit system, and stores them on
' a Wall. It also has geometry helpers that run on an already-populated Wall. One converts a wall
' to rectangular concrete sections, one tests whether the steel section fits inside the wall
' width, one works out drawing offsets, and one works out the normal offset of a filler pile in a
' tangent wall. The loaders must run before GetDrawOffset for combined-sheet walls, because that
' branch reads Beam.
Option Explicit On
Imports DEEPEX2014.MODprojectInfo.ProjectInformation
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_Walls

    Partial Public Class Wall

        ''' <summary>
        ''' Returns True only when a row whose first column equals DES, and which passes the
        ''' manufacturer filter, has been fully copied into W. If no row matches, the result is
        ''' False and W is left untouched.
        ''' </summary>
        Public Shared Function CombinedSheetPile_SinglePile_OpenFromDataBase(ByRef DES As String, ByRef W As Wall, ByRef MAN As String, ByRef MyI As MODprojectInfo.ProjectInformation) As Boolean
            ' Any runtime error jumps to the FileClose label, so the function returns whatever
            ' result has been set by then. This covers a missing file, a row with too few columns,
            ' or text that will not convert to a number.
            On Error GoTo L1
            Dim TextLine As String
            ' Fixed file number 1 means no other file may be open on number 1 when this runs, or
            ' FileOpen raises an error.
            Dim FileNumber = 1

            Dim fi As String = ParentDirectory & "TXTdata\SingleHpileCombinedSheetData.txt"

            FileOpen(FileNumber, fi, OpenMode.Input, OpenAccess.Default, OpenShare.Default)

            ' Starts at -1 so the first line read (the header row) gets 0 and is not treated as
            ' data; only lines with a counter above 0 are parsed.
            Dim HedgeFlag As Integer = -1
            Dim A() As String

            ' These objects are created once before the loop and are filled only when a row
            ' matches, so a skipped row never writes into them.
            Dim B As New SteelBeam
            Dim S As New SheetPile
            Dim S2 As New SheetPile
            Dim PCS As New CombinedSheetPileAdditionalData
            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            While (EOF(FileNumber) = False)
                TextLine = LineInput(FileNumber)
                HedgeFlag += 1
                If HedgeFlag = 0 Then
                    Dim DataArray() As String
                    DataArray = TextLine.Split(vbTab)
                End If
                If HedgeFlag > 0 Then

                    A = TextLine.Split(vbTab)

                    If Not A(0) Is Nothing Then
                        ' The designation match is an exact string comparison on column 0, so case
                        ' and spacing must agree with the table.
                        If A(0) = DES Then

                            'THIS PORTION ASSIGNS BEAM AND SHEET PILE
                            Dim flag As Boolean = False
                            ' The text "ALL MANUFACTURERS", in any letter case, disables the
                            ' filter. Any other value must equal column 36 (the sheet
                            ' manufacturer), ignoring case.
                            Select Case MAN.ToUpper
                                Case "ALL MANUFACTURERS"
                                    flag = True
                            End Select
                            If flag = False Then
                                ' On a manufacturer mismatch the loop moves to the next line, so a
                                ' later row with the same designation but a matching manufacturer
                                ' can still be picked.
                                If A(36).ToUpper = MAN.ToUpper Then : Else : Continue While
                                End If
                            End If

                            ' S2 describes the combined system as a whole, while S, filled further
                            ' down, holds the individual sheet from the same row.
                            S2.Designation = DES
                            S2.Shape = A(38)
                            S2.Country = A(37)
                            PCS.SystemWidth = A(5)
                            PCS.v = A(6)
                            PCS.v1 = A(7)
                            PCS.v2 = A(8)
                            ' The single-pile table has no separate v3 column, so v3 takes the v2
                            ' value.
                            PCS.v3 = PCS.v2
                            S2.A = A(09)
                            S2.Ixx = A(10)
                            PCS.Sxx1 = A(11)
                            PCS.Sxx2 = A(12)
                            ' The governing section modulus is the smaller of the two table
                            ' values; for example, Sxx1 = 150 and Sxx2 = 120 give S2.Sxx = 120.
                            S2.Sxx = Math.Min(PCS.Sxx1, PCS.Sxx2)
                            S2.Alpha = 89.7
                            '////////////////////////////////////
                            '            TOP PILE
                            '\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\
                            B.Type = SteelBeam.BeamType.Hpile
                            B.Name = A(1)
                            B.DES = B.Name
                            PCS.vB = A(16)
                            PCS.vB1 = A(17)
                            PCS.vB2 = A(18)
                            PCS.vB3 = PCS.vB2
                            PCS.u = A(19)
                            PCS.u1 = A(20)
                            B.A = A(21)
                            B.W = A(22)
                            B.D = A(23)
                            B.bf = A(24)
                            B.tf = A(25)
                            B.tw = A(26)
                            B.k = A(27)
                            ' The table's k column is stored without the flange thickness, so tf
                            ' is added before T is derived. For example, D = 14, tf = 0.7 and a k
                            ' column of 0.8 give k = 1.5 and T = 14 - 3 = 11.
                            B.k = B.tf + B.k
                            B.T = B.D - 2 * B.k
                            B.Ixx = A(28)
                            B.Iyy = A(29)
                            B.Sxx = A(30)
                            B.Syy = A(31)
                            B.Zxx = B.Sxx
                            B.Zyy = B.Syy
                            ' Steel_Ibeam_Cw receives B itself, so it must run after the depth,
                            ' flange and inertia fields above have been set.
                            B.Cw = Steel_Ibeam_Cw(B)
                            PCS.SxxB2 = A(32)
                            B.rX = A(33)
                            B.rY = A(34)
                            ' J is the root of the sum of the squared inertias, and rT is taken
                            ' from J and the area A read above.
                            B.J = Math.Sqrt(B.Iyy ^ 2 + B.Ixx ^ 2)
                            B.rT = Math.Sqrt(B.J / B.A)
                            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                            S.Designation = A(35)
                            S.Manufacturer = A(36)
                            S.Country = A(37)
                            S.Shape = A(38)
                            S.Interlock = A(39)
                            S.HotRolled = A(40)
                            S.A = A(41)
                            S.b = A(42)
                            S.W = A(43)
                            S.h = A(44)
                            S.Tf = A(45)
                            S.Tw = A(46)
                            S.Ixx = A(47)
                            S.Sxx = A(48)
                            S.Alpha = A(49)
                            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                            If MyI.UnitSystem <> 1 Then
                                Dim UC As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                                ModifyUnits_SheetPile(S, UC, True)
                                ModifyUnits_SheetPile(S2, UC, True)
                                ModifyUnits_SteelBeam(B, UC, True)
                                CombinedSheetPileAddData_ModifyUnits(UC, PCS, True)
                            End If
                            W.UseDoubleChannel = False
                            ' These assignments follow the unit conversion, so the combined height
                            ' and width copy already-converted values.
                            S2.h = B.D
                            S2.b = S.b
                            W.UseDoubleChannel = False
                            W.Sheet = S
                            W.CombinedSheet = S2
                            W.CombinedSheetData = PCS
                            W.CombinedSheet.Manufacturer = A(36)
                            W.Beam = B
                            ' Wall width is the beam depth scaled by ConvDX and rounded to 2
                            ' decimals. Every spacing field gets the same system width scaled by
                            ' ConvDX and rounded to 3 decimals; for example, 2.5 with ConvDX = 1
                            ' gives 2.5 for S, Sact, Spass and Swater.
                            W.W = Math.Round(B.D * MyI.ConvDX, 2)
                            W.S = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)
                            W.Sact = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)
                            W.Spass = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)
                            W.Swater = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)
                            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                            CombinedSheetPile_SinglePile_OpenFromDataBase = True
                            Exit While
                        End If
                    End If
                End If
            End While
' Both the normal exit and the error path pass through this close.
L1:         FileClose(FileNumber)
        End Function

        ''' <summary>
        ''' Reads the double H-pile table, whose layout has one extra v3 column and one extra vB3
        ''' column. Every index after each of these is shifted by one and then by two compared with
        ''' the single-pile loader. The manufacturer filter therefore reads column 38.
        ''' </summary>
        Public Shared Function CombinedSheetPile_DoublePile_OpenFromDataBase(ByRef DES As String, ByRef W As Wall, ByRef MAN As String, ByRef MyI As MODprojectInfo.ProjectInformation) As Boolean

            On Error GoTo L1
            Dim TextLine As String
            ' The result is tracked in a local and returned after the close, so an error before
            ' the match still yields False.
            Dim Found As Boolean = False
            Dim FileNumber = 1

            Dim fi As String = ParentDirectory & "TXTdata\DoubleHpileCombinedSheetData.txt"

            FileOpen(FileNumber, fi, OpenMode.Input, OpenAccess.Default, OpenShare.Default)

            Dim HedgeFlag As Integer = -1
            Dim A() As String

            Dim B As New SteelBeam
            Dim S As New SheetPile
            Dim S2 As New SheetPile
            Dim PCS As New CombinedSheetPileAdditionalData


            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            While (EOF(FileNumber) = False)
                TextLine = LineInput(FileNumber)
                HedgeFlag += 1
                If HedgeFlag = 0 Then

                    Dim DataArray() As String
                    DataArray = TextLine.Split(vbTab)
                End If
                If HedgeFlag > 0 Then

                    A = TextLine.Split(vbTab)

                    If Not A(0) Is Nothing Then
                        If A(0) = DES Then
                            'THIS PORTION ASSIGNS BEAM AND SHEET PILE
                            Dim flag As Boolean = False
                            Select Case MAN.ToUpper
                                Case "ALL MANUFACTURERS"
                                    flag = True
                            End Select
                            If flag = False Then
                                If A(38).ToUpper = MAN.ToUpper Then : Else : Continue While
                                End If
                            End If

                            S2.Designation = DES
                            ' Unlike the single-pile loader, the combined shape takes the
                            ' designation instead of a table column.
                            S2.Shape = DES
                            S2.Country = A(39)

                            PCS.SystemWidth = A(5)
                            PCS.v = A(6)
                            PCS.v1 = A(7)
                            PCS.v2 = A(8)
                            PCS.v3 = A(9)
                            S2.A = A(10)
                            S2.Ixx = A(11)
                            PCS.Sxx1 = A(12)
                            PCS.Sxx2 = A(13)
                            S2.Sxx = Math.Min(PCS.Sxx1, PCS.Sxx2)
                            S2.Alpha = 89.7

                            '////////////////////////////////////
                            '            TOP PILE
                            '\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\
                            B.Type = SteelBeam.BeamType.Hpile
                            B.Name = A(1)
                            B.DES = B.Name
                            PCS.vB = A(17)
                            PCS.vB1 = A(18)
                            PCS.vB2 = A(19)
                            PCS.vB3 = A(20)
                            PCS.u = A(21)
                            PCS.u1 = A(22)
                            B.A = A(23)
                            B.W = A(24)
                            B.D = A(25)
                            B.bf = A(26)
                            B.tf = A(27)
                            B.tw = A(28)
                            B.k = A(29)
                            B.k = B.tf + B.k
                            B.T = B.D - 2 * B.k
                            B.Ixx = A(30)
                            B.Iyy = A(31)
                            B.Sxx = A(32)
                            B.Syy = A(33)
                            ' The table holds properties for the pair of piles, so area, inertias
                            ' and moduli are halved here, before Zxx, Zyy and Cw are derived from
                            ' them. rX, rY and SxxB2 are read afterwards and are not halved.
                            B.A *= 0.5
                            B.Ixx *= 0.5
                            B.Sxx *= 0.5
                            B.Syy *= 0.5
                            B.Iyy *= 0.5
                            B.Zxx = B.Sxx
                            B.Zyy = B.Syy
                            B.Cw = Steel_Ibeam_Cw(B)
                            PCS.SxxB2 = A(34)
                            B.rX = A(35)
                            B.rY = A(36)
                            ' Both inertias and A are halved, so J halves as well and rT comes out
                            ' the same as it would from the unhalved values. For example, J = 100
                            ' and A = 20 give the same rT as J = 50 and A = 10.
                            B.J = Math.Sqrt(B.Iyy ^ 2 + B.Ixx ^ 2)
                            B.rT = Math.Sqrt(B.J / B.A)
                            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                            S.Designation = A(37)
                            S.Manufacturer = A(38)
                            S.Country = A(39)
                            S.Shape = A(40)
                            S.Interlock = A(41)
                            S.HotRolled = A(42)
                            S.A = A(43)
                            S.b = A(44)
                            S.W = A(45)
                            S.h = A(46)
                            S.Tf = A(47)
                            S.Tw = A(48)
                            S.Ixx = A(49)
                            S.Sxx = A(50)
                            S.Alpha = A(51)
                            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                            If MyI.UnitSystem <> 1 Then
                                Dim UC As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                                ModifyUnits_SheetPile(S, UC, True)
                                ModifyUnits_SheetPile(S2, UC, True)
                                ModifyUnits_SteelBeam(B, UC, True)
                                CombinedSheetPileAddData_ModifyUnits(UC, PCS, True)
                            End If

                            S2.h = B.D
                            S2.b = S.b

                            ' Marks the wall as double-channel, and copies both manufacturer and
                            ' country from the sheet onto the combined section.
                            W.UseDoubleChannel = True
                            W.Sheet = S
                            W.CombinedSheet = S2
                            W.CombinedSheetData = PCS
                            W.CombinedSheet.Manufacturer = S.Manufacturer
                            W.CombinedSheet.Country = S.Country
                            W.Beam = B
                            W.W = Math.Round(B.D * MyI.ConvDX, 2)
                            W.S = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)
                            W.Sact = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)
                            W.Spass = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)
                            W.Swater = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)

                            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                            Found = True
                            Exit While
                        End If
                    End If
                End If
            End While
L1:         FileClose(FileNumber)
            ' Found is True only if the matching branch ran to completion.
            Return Found
        End Function

        ''' <summary>
        ''' Reads the pipe-pile table, which has no manufacturer filter. Most beam section
        ''' properties here are computed from diameter and wall thickness rather than read from the
        ''' table.
        ''' </summary>
        Public Shared Function CombinedSheetPile_PipePile_OpenFromDataBase(ByRef DES As String, ByRef W As Wall, ByRef MyI As MODprojectInfo.ProjectInformation) As Boolean
            On Error GoTo L0
            Dim TextLine As String
            Dim FileNumber = 1

            Dim fi As String = ParentDirectory & "TXTdata\CombinedSheetPipePileData.txt"

            FileOpen(FileNumber, fi, OpenMode.Input)

            Dim HedgeFlag As Integer = -1
            Dim A() As String

            Dim B As New SteelBeam
            Dim S As New SheetPile
            Dim S2 As New SheetPile
            Dim PCS As New CombinedSheetPileAdditionalData
            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            S.Zxx = -1
            While (EOF(FileNumber) = False)
                TextLine = LineInput(FileNumber)
                HedgeFlag += 1
                If HedgeFlag = 0 Then

                    Dim DataArray() As String
                    DataArray = TextLine.Split(vbTab)
                End If
                If HedgeFlag > 0 Then

                    A = TextLine.Split(vbTab)

                    If Not A(0) Is Nothing Then
                        If A(0) = DES Then

                            S2.Designation = DES
                            S2.Shape = DES
                            S2.Country = A(10)

                            ' All four v distances are half the pipe diameter; for example, a
                            ' diameter of 24 gives 12 for v, v1, v2 and v3.
                            PCS.v = A(1) / 2
                            PCS.v1 = PCS.v
                            PCS.v2 = PCS.v
                            PCS.v3 = PCS.v

                            B.D = A(1)
                            B.tP = A(2)
                            S2.W = A(3)

                            PCS.SystemWidth = A(4)

                            S2.Ixx = A(5)
                            S2.A = A(7)
                            ' Both moduli come from column 6, so the minimum taken below is simply
                            ' that value.
                            PCS.Sxx1 = A(6)
                            PCS.Sxx2 = A(6)
                            S2.Sxx = Math.Min(PCS.Sxx1, PCS.Sxx2)
                            S2.Alpha = 89.7
                            '////////////////////////////////////
                            '            TOP PILE
                            '\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\
                            B.Type = SteelBeam.BeamType.PipePile
                            ' The beam name is built from the raw diameter and thickness text; for
                            ' example, "24" and "0.5" give "PP24X0.5".
                            B.Name = "PP" & A(1) & "X" & A(2)
                            B.DES = B.Name

                            S.Designation = A(8)
                            S.Manufacturer = A(9)
                            S.Country = A(10)
                            S.Shape = A(11)
                            S.Interlock = A(12)
                            S.HotRolled = A(13)
                            S.A = A(14)
                            S.b = A(15)
                            S.W = A(16)
                            S.h = A(17)
                            S.Tf = A(18)
                            S.Tw = A(19)
                            S.Ixx = A(20)
                            S.Sxx = A(21)
                            S.Alpha = A(22)
                            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                            B.Iyy = PipeI(B.D, B.tP, MyI.RoundIX)
                            B.Ixx = B.Iyy
                            B.Sxx = PipeSxx(B.D, B.tP, MyI.RoundIX)
                            B.Syy = B.Sxx
                            B.Zxx = PipeZ(B.D, B.tP, MyI.RoundIX)
                            B.Zyy = B.Zxx
                            ' A fixed warping constant is used instead of Steel_Ibeam_Cw, which
                            ' applies to I-shaped sections.
                            B.Cw = 1.0E+6
                            B.A = PipeA(B.D, B.tP, MyI.RoundA)
                            ' Weight is derived from area by dividing by 144 and multiplying by
                            ' 490; for example, A = 20 gives about 68.06.
                            B.W = B.A / 144 * 490
                            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                            PCS.vB = 0
                            PCS.vB1 = 0
                            PCS.vB2 = 0
                            PCS.vB3 = 0
                            PCS.u = 0
                            PCS.u1 = 0
                            B.k = 0
                            B.k = 0
                            B.T = 0
                            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                            B.rX = Math.Sqrt(B.Ixx / B.A)
                            B.rY = B.rX
                            B.J = Math.Sqrt(B.Iyy ^ 2 + B.Ixx ^ 2)
                            B.rT = Math.Sqrt(B.J / B.A)

                            ' This later assignment replaces the 89.7 set earlier, so the combined
                            ' section keeps 89.
                            S2.Alpha = 89

                            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                            If MyI.UnitSystem <> 1 Then
                                Dim UC As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                                ModifyUnits_SheetPile(S, UC, True)
                                ModifyUnits_SheetPile(S2, UC, True)
                                ModifyUnits_SteelBeam(B, UC, True)
                                CombinedSheetPileAddData_ModifyUnits(UC, PCS, True)
                            End If
                            W.UseDoubleChannel = False
                            S2.h = B.D
                            S2.b = S.b
                            ' The flag is written twice; the second write leaves UseDoubleChannel
                            ' True for pipe-pile walls.
                            W.UseDoubleChannel = True

                            W.Sheet = S
                            W.CombinedSheet = S2
                            W.CombinedSheetData = PCS

                            W.Beam = B
                            W.W = Math.Round(B.D * MyI.ConvDX, 2)
                            W.S = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)
                            W.Sact = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)
                            W.Spass = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)
                            W.Swater = Math.Round(PCS.SystemWidth * MyI.ConvDX, 3)
                            '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                            CombinedSheetPile_PipePile_OpenFromDataBase = True
                            Exit While
                        End If
                    End If
                End If
            End While
L0:         FileClose(FileNumber)
        End Function

        ''' <summary>
        ''' Applies SetRectangular to each wall in the array; the array itself must not be Nothing,
        ''' since For Each would fail on it.
        ''' </summary>
        Public Shared Sub SetRectangularForList(ByRef L() As Wall)
            For Each wl In L
                wl.SetRectangular()
            Next
        End Sub
        ''' <summary>
        ''' Switches the wall to the rectangular type with class index 20, then recomputes area and
        ''' moment of inertia for every diaphragm section from its Bf and H.
        ''' </summary>
        Public Sub SetRectangular()

            WallType = Wall.wTypes.rectangular
            WallTypeClassIndex = 20
            For Each CS In Diaphragm
                CS.Type = ConcreteSection.cType.rectangular
                ' For example, Bf = 2 and H = 3 give A = 6.
                CS.A = CS.Bf * CS.H
                CS.Ixx = RectIxx(CS.Bf, CS.H)
            Next

        End Sub

        ''' <summary>
        ''' Returns True when the steel section's governing dimension, scaled by ConvDX, fits within
        ''' the wall width W, so the steel sits inside the concrete. Wall classes that use no steel
        ''' beam return False.
        ''' </summary>
        Public Function HasExternalConcreteSoldierPile(ByRef MyI As MODprojectInfo.ProjectInformation) As Boolean
            Dim TS As WallTypeClass = WallTypeClasses(WallTypeClassIndex)

            If TS.UsesSteelBeam Then
                Dim HasExtSteel As Boolean = TS.UsesSteelBeam
                Dim SteelDim As Double = -1

                Dim B As SteelBeam = Beam
                Select Case TS.WallType
                    Case Wall.wTypes.tangentwithstrut, Wall.wTypes.tangentwithanchor

                        ' For tangent walls with strut or anchor, the governing size is the
                        ' diagonal of a box of width 2*bf + ChannelOffset and depth D. For
                        ' example, bf = 0.5, ChannelOffset = 0.2 and D = 1 give sqrt(1.44 + 1),
                        ' about 1.562.
                        SteelDim = (((2 * B.bf + ChannelOffset) ^ 2 + B.D ^ 2) ^ 0.5) * MyI.ConvDX
                    Case Else
                        Select Case B.Type
                            Case SteelBeam.BeamType.channel, SteelBeam.BeamType.PipePile
                                SteelDim = B.D * MyI.ConvDX
                            Case Else
                                SteelDim = ((B.bf ^ 2 + B.D ^ 2) ^ 0.5) * MyI.ConvDX
                        End Select
                End Select
                ' Both sides are rounded to 3 decimals before comparing, so a difference smaller
                ' than that counts as fitting.
                If Math.Round(SteelDim, 3) <= Math.Round(W, 3) Then
                    Return True
                Else
                    Return False
                End If
            Else

                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns the X and Y offsets used to place the wall section when drawing. The choice
        ''' depends on wall type and, for soldier piles, on whether the steel fits inside W, using
        ''' the same size test as HasExternalConcreteSoldierPile.
        ''' </summary>
        Public Function GetDrawOffset(ByRef MyI As MODprojectInfo.ProjectInformation) As NODE
            Dim DrawOffset As New NODE(False)
            Select Case WallType
                Case Wall.wTypes.soldierpile
                    Dim TS As WallTypeClass = WallTypeClasses(WallTypeClassIndex)
                    Dim HasExtSteel As Boolean = TS.UsesSteelBeam
                    Dim SteelDim As Double = -1
                    Dim B As New SteelBeam
                    Dim SteelDepth As Double = 0
                    If TS.UsesSteelBeam Then
                        B = Beam
                        Dim OffsetX As Double = 0
                        Select Case TS.WallType
                            Case Wall.wTypes.tangentwithstrut, Wall.wTypes.tangentwithanchor
                                SteelDim = (((2 * B.bf + ChannelOffset) ^ 2 + B.D ^ 2) ^ 0.5) * MyI.ConvDX
                                OffsetX = (2 * B.bf + ChannelOffset) / 2
                            Case Else
                                Select Case B.Type
                                    Case SteelBeam.BeamType.channel, SteelBeam.BeamType.PipePile
                                        SteelDim = B.D * MyI.ConvDX
                                        OffsetX = SteelDim / 2
                                    Case Else
                                        SteelDim = ((B.bf ^ 2 + B.D ^ 2) ^ 0.5) * MyI.ConvDX
                                        OffsetX = B.bf * MyI.ConvDX / 2
                                End Select
                                ' SteelDepth is set only in this branch; in the tangent
                                ' strut/anchor branch it stays 0.
                                SteelDepth = B.D * MyI.ConvDX
                        End Select
                        ' When the steel fits inside the concrete, the drawing is centred on the
                        ' wall width.
                        If Math.Round(SteelDim, 3) <= Math.Round(W, 3) Then
                            DrawOffset.X = W / 2
                            DrawOffset.Y = W / 2
                        Else
                            ' When the steel is larger than W, the offsets come from the steel's
                            ' own half width and half depth.
                            DrawOffset.X = OffsetX
                            DrawOffset.Y = SteelDepth / 2
                        End If
                    Else
                        ' Only class indices 33 and 42 set offsets here; any other timber-mat
                        ' class leaves the values the new NODE started with.
                        If TS.UsesTimberMAT Then
                            Select Case WallTypeClassIndex
                                Case 33
                                    DrawOffset.X = W / 2
                                    DrawOffset.Y = W / 2
                                Case 42
                                    DrawOffset.X = W / 2
                                    DrawOffset.Y = W / 2
                            End Select
                        Else
                            DrawOffset.X = W / 2
                            DrawOffset.Y = W / 2
                        End If
                    End If
                Case Wall.wTypes.sheetpile
                    ' Sheet-pile walls offset X by the full sheet width b, not half of it.
                    DrawOffset.X = Sheet.b * MyI.ConvDX
                    DrawOffset.Y = W / 2
                Case Wall.wTypes.secant, Wall.wTypes.tangent
                    DrawOffset.X = W / 2
                    DrawOffset.Y = W / 2
                Case Wall.wTypes.rectangular
                    ' Reads the first diaphragm section only, so Diaphragm must hold at least one
                    ' entry for rectangular walls.
                    Select Case Diaphragm(0).Type
                        Case ConcreteSection.cType.Tsection, ConcreteSection.cType.Lsection
                            DrawOffset.X = Diaphragm(0).Bf * MyI.ConvDX / 2
                            DrawOffset.Y = W / 2
                        Case Else
                            DrawOffset.X = S / 2
                            DrawOffset.Y = W / 2
                    End Select
                Case Wall.wTypes.combinedsheet
                    Dim PileWidth As Double = Beam.bf * MyI.ConvDX
                    Select Case Beam.Type
                        Case SteelBeam.BeamType.Hpile
                            If WallTypeClassIndex = 27 Then PileWidth *= 2
                        Case SteelBeam.BeamType.PipePile
                            PileWidth = Beam.D * MyI.ConvDX
                        Case SteelBeam.BeamType.Ibeam
                    End Select
                    ' Combined-sheet walls are drawn with no X offset and half the wall width in
                    ' Y.
                    DrawOffset.X = 0
                    DrawOffset.Y = W / 2
                Case Else
                    ' Every other wall type uses half the spacing in X and half the width in Y.
                    DrawOffset.X = S / 2
                    DrawOffset.Y = W / 2
            End Select
            Return DrawOffset
        End Function

        ''' <summary>
        ''' Does nothing unless the wall is tangent and has a filler pile; otherwise it stores the
        ''' computed offset in PileOffset. Any exception from the geometry check passes through to
        ''' the caller.
        ''' </summary>
        Public Sub SetOffsetForTangentOffsetWall()
            If WallType <> Wall.wTypes.tangent Then Return
            If Not HasFillerPile Then Return
            Dim Offset As Double = CalculateNormalDistanceOffsetTangentWall()
            PileOffset = Offset
        End Sub

        Public Function CalculateNormalDistanceOffsetTangentWall() As Double
            Dim FillerDiameter As Double = W
            ' The filler diameter defaults to the main pile diameter W, and uses
            ' Secant_EmptyPile_Size only when the filler size is marked as different.
            If Secant_EmptyPile_Different Then FillerDiameter = Secant_EmptyPile_Size
            Dim Offset As Double = CalculateNormalDistanceOffsetTangentWall(W, S, FillerDiameter)
            Return Offset
        End Function

        ''' <summary>
        ''' Returns how far the filler pile centre must sit from the line of main pile centres so
        ''' that it touches both neighbouring main piles. Here d is the main diameter, S the centre
        ''' spacing and di the filler diameter; S shadows the wall property inside this method.
        ''' </summary>
        Public Function CalculateNormalDistanceOffsetTangentWall(ByVal d As Double, ByVal S As Double, ByVal di As Double) As Double
            ' If the clear gap between main piles is at least the filler diameter, the filler fits
            ' on the line and no offset is needed.
            If S - d >= di Then
                Return 0
            Else
                Dim MainRadius As Double = d / 2
                Dim FillerRadius As Double = di / 2
                Dim HalfSpacing As Double = S / 2
                Dim SumRadii As Double = MainRadius + FillerRadius
                ' The distance is one leg of a right triangle whose hypotenuse is the sum of the
                ' radii and whose other leg is half the spacing. For example, d = 1, S = 1.5 and
                ' di = 1 give 1 - 0.5625 = 0.4375, and an offset of about 0.661.
                Dim Discriminant As Double = SumRadii * SumRadii - HalfSpacing * HalfSpacing
                ' A negative value would leave no real square root, so an ArgumentException is
                ' thrown instead of returning NaN.
                If Discriminant < 0 Then Throw New ArgumentException("Invalid geometry: Cannot fit pile of this size between the main piles")
                Dim Distance As Double = Math.Sqrt(Discriminant)
                Return Distance
            End If
        End Function

    End Class

End Module
End Namespace
