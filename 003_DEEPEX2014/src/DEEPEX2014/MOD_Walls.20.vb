' Reads one wall record out of a delimited project text into a Wall object by walking a character
' cursor through the string, field by field, in a fixed order that must match the stored layout.
' Fields within a line are split by the DIVS separator and lines end in a line break. Each read is
' followed by moving the cursor past the token and its delimiter, and the final cursor is returned
' so the caller can carry on with the next record. The file version MyVer decides which fields are
' present: fields newer than the version get defaults instead. Nested parts such as slabs, sheet
' piles, steel beams, user beams, tolerance limits, lagging settings and box sheet piles go to
' their own parsers, which continue from the same cursor. Some values are read into a local
' WallInstance rather than into W.
Imports DeepExLinkCsharp
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_Walls

    Partial Public Class Wall

        ''' <summary>
        ''' Parsing starts at index nSt and returns the index just past the last field read. W is
        ''' filled in place, while nSt is left unchanged because all the work is done on the copy j.
        ''' MyI supplies the unit system for old default weights, and P3 supplies general info for
        ''' slab parsing and new section tags.
        ''' </summary>
        Public Function StringToWall(ByRef e As String, ByRef W As Wall, ByVal MyVer As Double, ByRef DIVS As String, ByRef nSt As Integer, ByRef optionSetTags As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef P3 As Project3D_Deep) As Integer

            'Initialize variables-----------------------
            Dim stringLength As Integer = e.Length - 1
            Dim num As Integer
            Dim length As String
            Dim c As Integer
            Dim j As Integer
            Dim pointWidth As Double
            Dim promo As MOD_WallTemplate.WallInstance = New MOD_WallTemplate.WallInstance
            ' j is the single read cursor. Every step below either advances it by hand or passes
            ' it to a helper that continues from it, so the order of statements is the order of
            ' fields in the text.
            j = nSt

            'Wall name
            W.Name = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
            length = W.Name.ToString
            ' The name ends at a line break, which is two characters (carriage return plus line
            ' feed), hence the +2. Values ended by DIVS advance by +1, which assumes DIVS is one
            ' character.
            j = j + length.Length + 2
            'Support X
            promo.X = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            ' For these numeric fields the advance uses the length of the converted value's
            ' ToString rather than the raw token. The cursor therefore lands on the next field
            ' only when the stored text has that same formatting; for example, a stored 12.5
            ' advances 4 characters plus the separator.
            length = promo.X.ToString
            j = j + length.Length + 1
            'Wall top
            promo.Top = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = promo.Top.ToString
            j = j + length.Length + 1
            'Concrete E
            W.Econc = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = W.Econc.ToString
            j = j + length.Length + 1
            'Steel E
            W.Esteel = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = W.Esteel.ToString
            j = j + length.Length + 1
            'Concrete Fc
            W.Fc = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = W.Fc.ToString
            j = j + length.Length + 1
            'Rebar Fy
            W.FyRebar = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = W.FyRebar.ToString
            j = j + length.Length + 1
            'Steel yield limit
            W.FySteel = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = W.FySteel.ToString
            j = j + length.Length + 1
            'Elastic Limit
            W.ELpass = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = W.ELpass.ToString
            j = j + length.Length + 1
            'Lateral springs number
            promo.Nd = CInt(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = promo.Nd.ToString
            j = j + length.Length + 1
            'Wall total length
            promo.L = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = promo.L.ToString
            j = j + length.Length + 1
            'Cantilever length
            W.Lb = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = W.Lb.ToString
            j = j + length.Length + 1
            'S
            W.S = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = W.S.ToString
            j = j + length.Length + 1
            'Sact
            W.Sact = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = W.Sact.ToString
            j = j + length.Length + 1
            'Spass
            W.Spass = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = W.Spass.ToString
            j = j + length.Length + 1
            'Check use elastic passive
            length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
            W.UseElPass = CBool(length)
            j = j + length.Length + 1

            'Wall Type
            length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
            W.WallType = CInt(length)
            j = j + length.Length + 1
            'Diaphragm width
            length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
            W.W = CDbl(length)
            j = j + length.Length + 2
            'Friction coefficient type
            promo.DFrictionType = CInt(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = promo.DFrictionType.ToString
            j = j + length.Length + 1
            'Friction coefficient above water
            promo.DFR = CDbl(ModMain.GetTextToChar(e, j, stringLength, DIVS, True))
            length = promo.DFR.ToString
            j = j + length.Length + 1
            'Friction coefficient below water
            promo.DFRP = CDbl(ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True))
            length = promo.DFRP.ToString
            j = j + length.Length + 2
            'Y
            If MyVer >= 4 Then
                ' Files older than version 4 carry no Y line, so promo.Y is not set by this method
                ' for them.
                promo.Y = CDbl(ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True))
                length = promo.Y.ToString
                j = j + length.Length + 2
            End If
            'Rebar
            If MyVer >= 6.11 Then
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.UseReinforcement = CBool(length)
                j = j + length.Length + 2
            End If

            'Diaphragm sections
            If MyVer <= 8.136 Then
                ReDim Preserve W.Diaphragm(0)
                ReDim Preserve W.Lslabsection(0)
                W.Lslabsection(0) = promo.L
                ' StringToSlab returns the advanced cursor, so its result replaces j.
                j = StringToSlab(e, j, W.Diaphragm(0), DIVS, MyVer, P3.GeneralInfo)
                ' For the single section, the spiral and rebar fields exist only from 6.14 on;
                ' earlier files do not read them.
                If MyVer >= 6.14 Then
                    'Is spiral
                    length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                    W.Diaphragm(0).IsSpiral = CBool(length)
                    j = j + length.Length + 1
                    'rebar name
                    length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                    W.Diaphragm(0).Rv.Name = length
                    j = j + length.Length + 1
                    'ast
                    length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                    W.Diaphragm(0).Rv.Ast = CDbl(length)
                    j = j + length.Length + 1
                    'diam
                    length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                    W.Diaphragm(0).Rv.D = CDbl(length)
                    j = j + length.Length + 1
                    'shor spacing
                    length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                    W.Diaphragm(0).Sh = CDbl(length)
                    j = j + length.Length + 1
                    'vert spacing
                    length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                    W.Diaphragm(0).Sv = CDbl(length)
                    j = j + length.Length + 2
                End If
            Else
                'check multiple sections
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                ' num is the highest section index, not the count: the arrays are sized 0 To num,
                ' so num = 2 gives three sections.
                num = CInt(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.UseMultipleSlabs = CBool(length)
                j = j + length.Length + 2

                ' ReDim Preserve keeps any entries whose indexes survive the resize, and the loop
                ' then overwrites every entry from 0 to num.
                ReDim Preserve W.Diaphragm(num)
                ReDim Preserve W.Lslabsection(num)
                ' Each section takes its own length line, then the slab data, then one line
                ' holding the spiral flag, rebar name, area, diameter and the two spacings.
                For c = 0 To num
                    'length of diaphragm
                    length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                    W.Lslabsection(c) = CDbl(length)
                    j = j + length.Length + 2
                    'slab
                    j = StringToSlab(e, j, W.Diaphragm(c), DIVS, MyVer, P3.GeneralInfo)
                    ' For slab type 0 the two dimensions are forced equal to the larger one; with
                    ' Tw = 0.6 and Bf = 0.8, both become 0.8. This step does not move the cursor.
                    If W.Diaphragm(c).Type = 0 Then
                        W.Diaphragm(c).Bf = Math.Max(W.Diaphragm(c).Tw, W.Diaphragm(c).Bf)
                        W.Diaphragm(c).Tw = W.Diaphragm(c).Bf
                    End If
                    'is spiral
                    length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                    W.Diaphragm(c).IsSpiral = CBool(length)
                    j = j + length.Length + 1
                    'rebar name
                    length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                    W.Diaphragm(c).Rv.Name = length
                    j = j + length.Length + 1
                    'ast
                    length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                    W.Diaphragm(c).Rv.Ast = CDbl(length)
                    j = j + length.Length + 1
                    'diam
                    length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                    W.Diaphragm(c).Rv.D = CDbl(length)
                    j = j + length.Length + 1
                    'shor spacing
                    length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                    W.Diaphragm(c).Sh = CDbl(length)
                    j = j + length.Length + 1
                    'vert spacing
                    length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                    W.Diaphragm(c).Sv = CDbl(length)
                    j = j + length.Length + 2
                Next
            End If

            'Sheet pile
            j = StringToSheetPile(e, j, W.Sheet, DIVS, MyVer)
            'Steel Beam
            j = StringToSteelBeam(e, j, W.Beam, DIVS, MyVer)
            ' DES is copied from the parsed section, so both hold the same value after loading.
            W.Beam.DES = W.Beam.Section

            'User beams
            If MyVer < 7.04 Then
                ' Before 7.04 the file has no user beams. One default beam is built instead, with
                ' unit E and I, zero ERC values and a span over the whole wall: Top = 0 and L = 15
                ' give Ztop = 0 and Zbot = -15.
                ReDim W.UserBeams(0)
                W.UserBeams(0).E = 1.0#
                W.UserBeams(0).ERC1 = 0
                W.UserBeams(0).ERC2 = 0
                W.UserBeams(0).I = 1.0#
                W.UserBeams(0).Ztop = promo.Top
                W.UserBeams(0).Zbot = promo.Top - promo.L
            Else
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                ' As with sections, num is the last index, so the file lists num + 1 user beams.
                ' Each is parsed by StringToUserBeam, which returns the new cursor.
                num = CInt(length)
                j = j + length.Length + 2
                ReDim W.UserBeams(num)
                For c = 0 To num
                    j = StringToUserBeam(e, j, W.UserBeams(c), MyVer, DIVS)
                Next
            End If

            'clays
            If MyVer >= 7.06 Then
                ' The clay flag and multiplier share one line; before 7.06, clays are not ignored
                ' and the multiplier defaults to 1.5.
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.SP_ClaysIgnore = CBool(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.SP_ClaysM = CDbl(length)
                j = j + length.Length + 2
            Else
                W.SP_ClaysIgnore = False
                W.SP_ClaysM = 1.5
            End If

            'Element length of Lateral springs l>b*(n-1)
            If MyVer >= 8.06 Then
                ' From 8.06 on, the element length is stored in the file. Older files derive it as
                ' L divided by the spring count, rounded to 3 decimals; for example, L = 10 and Nd
                ' = 3 give 3.333.
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                pointWidth = CDbl(length)
                j = j + length.Length + 2
            Else
                ' This is floating-point division, so Nd = 0 yields infinity (or NaN when L is
                ' also 0) rather than an exception.
                pointWidth = Math.Round(promo.L / promo.Nd, 3)
            End If

            'Conc and steel weight
            If MyVer <= 8.062 Then
                ' Up to 8.062 the unit weights are not stored. Unit systems 1 and 2 each get fixed
                ' defaults, and any other unit system leaves gConc and gSteel as they already were
                ' on W.
                Select Case MyI.UnitSystem
                    Case 1
                        W.gConc = 0.15
                        W.gSteel = 0.49
                    Case 2
                        W.gConc = 25.0#
                        W.gSteel = 76.9
                End Select
            Else
                ' Newer files store both weights on one line, concrete first, then steel.
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.gConc = CDbl(length)
                j = j + length.Length + 1
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.gSteel = CDbl(length)
                j = j + length.Length + 2
            End If

            'adhesionPer
            If MyVer >= 8.065 Then
                ' Files before 8.065 get an adhesion percentage of 66.
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                promo.adhesionPer = CDbl(length)
                j = j + length.Length + 2
            Else
                promo.adhesionPer = 66
            End If

            ' Most blocks from here on follow one pattern: read the fields when the version is new
            ' enough, otherwise assign a default. A field that closes its line advances by 2, and
            ' the others advance by 1.
            If (MyVer >= 8.07) Then
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.FcTP = CDbl(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.UsePlainConcrete = CBool(length)
                j = j + length.Length + 2
            Else
                W.FcTP = 10
                W.UsePlainConcrete = False
            End If

            If (MyVer >= 8.0743) Then
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.FillWConcrete = CBool(length)
                j = j + length.Length + 2
            Else
                W.FillWConcrete = False
            End If

            If (MyVer >= 8.0744) Then
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.UsePipeThread = CBool(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.ThreadReduce = CDbl(length)
                j = j + length.Length + 2
            Else
                W.UsePipeThread = False
                W.ThreadReduce = 50
            End If

            ' Before 8.08 no material indexes are read and no defaults are assigned, so
            ' SteelMatIndex, ConcMatIndex and ConcSteelIndex keep whatever W already held.
            If (MyVer >= 8.08) Then
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.SteelMatIndex = CInt(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.ConcMatIndex = CInt(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.ConcSteelIndex = CInt(length)
                j = j + length.Length + 2
            End If

            If (MyVer >= 8.081) Then
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                promo.FIX_ROT_bot = CBool(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                promo.FIX_ROT_top = CBool(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                promo.FIX_TR_bot = CBool(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                promo.FIX_TR_top = CBool(length)
                j = j + length.Length + 2
            Else
                ' Older files treat all four ends as fixed, in both rotation and translation.
                promo.FIX_ROT_bot = True
                promo.FIX_ROT_top = True
                promo.FIX_TR_bot = True
                promo.FIX_TR_top = True
            End If

            ' From 8.1 on, lagging takes one line of five fields: type, position, concrete index,
            ' timber index and user position. Older walls get zero for each.
            If (MyVer >= 8.1) Then
                'lagging information
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.LagType = CInt(length)
                j = j + length.Length + 1

                'LagPosition
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.LagPosition = CInt(length)
                j = j + length.Length + 1

                'LagIndex
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.LagIndex_Conc = CInt(length)
                j = j + length.Length + 1

                'LagIndex
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.LagIndex_Timber = CInt(length)
                j = j + length.Length + 1

                'LagPositionUser
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.LagPositionUser = CDbl(length)
                j = j + length.Length + 2
            Else
                W.LagType = 0
                W.LagPosition = 0
                W.LagIndex_Conc = 0
                W.LagIndex_Timber = 0
                W.LagPositionUser = 0
            End If

            ' The single-value lines below are read one per line, and their Else branches supply
            ' the defaults for older files.
            If (MyVer >= 8.119) Then
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.ConcreteEffectI = CDbl(length)
                j = j + length.Length + 2
            Else
                W.ConcreteEffectI = 25
            End If

            If (MyVer >= 8.128) Then
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.LxUnbraced_Subgrade = CDbl(length)
                j = j + length.Length + 2
            Else
                W.LxUnbraced_Subgrade = 5.0
            End If

            ' The pile offset uses four fields on one line, in the order flag, offset, rigid flag,
            ' stiffness factor. Older files switch the offset off and zero the other fields.
            If (MyVer >= 8.144) Then
                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.UsePileOffset = CBool(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.PileOffset = CDbl(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.PileOffsetRigidBehavior = CBool(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.PileOffsetStiffnessFactor = CDbl(length)
                j = j + length.Length + 2
            Else
                W.UsePileOffset = False
                W.PileOffset = 0
                W.PileOffsetRigidBehavior = False
                W.PileOffsetStiffnessFactor = 0
            End If

            If (MyVer >= 8.145) Then
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                promo.adhesionPerSu = CDbl(length)
                j = j + length.Length + 2
            Else
                promo.adhesionPerSu = 0.0#
            End If

            ' The boundary is inclusive: version 8.146 itself has no cover line, and only later
            ' versions do.
            If (MyVer <= 8.146) Then
                W.UseCover = False
            Else
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.UseCover = CBool(length)
                j = j + length.Length + 2
            End If

            If (MyVer <= 8.16) Then
            Else
                ' After 8.16 a count line comes before num + 1 boolean lines. Each of those lines
                ' is converted into the local d and the cursor moves past it, and a negative count
                ' reads no lines.
                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                num = CInt(length)
                j = j + length.Length + 2
                If (num >= 0) Then
                    For c = 0 To num
                        length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                        Dim d As Boolean = CBool(length)
                        j = j + length.Length + 2
                    Next
                Else

                End If
            End If

            If (MyVer >= 8.165) Then

                length = ModMain.GetTextToChar(e, j, stringLength, DIVS, True)
                W.UseDoubleChannel = CBool(length)
                j = j + length.Length + 1

                length = ModMain.GetTextToChar(e, j, stringLength, vbNewLine, True)
                W.ChannelOffset = CDbl(length)
                j = j + length.Length + 2
            Else
                W.UseDoubleChannel = False
                W.ChannelOffset = 5
            End If

            If MyVer >= 8.183 Then
                ' From 8.183 on, reads use GetTextToCharNew, which is given the cursor and is not
                ' followed by a manual advance. Line ends are matched on the carriage return
                ' alone, and the result is converted implicitly to the type of the target field.
                promo.IsSlave = ModMain.GetTextToCharNew(e, j, vbCr)
            Else
                promo.IsSlave = False
            End If


            ' Swater starts as a copy of Sact and is overwritten only by files from 9.047 on.
            W.Swater = W.Sact

            If (MyVer <= 9.045) Then
                Dim ck As New MOD_WallTypeClass.WallTypeClass
                ' Files up to 9.045 lack the wall type class, so it is computed from the fields
                ' already parsed into W. This call must therefore stay after those reads.
                W.WallTypeClassIndex = ck.DetermineWallTypeClassInteger(W)
                W.PipeIsCustom = False
                W.PileType = 0
            Else
                ' Newer files hold the type class index, the custom-pipe flag and the pile type on
                ' one line.
                W.WallTypeClassIndex = ModMain.GetTextToCharNew(e, j, DIVS)
                W.PipeIsCustom = ModMain.GetTextToCharNew(e, j, DIVS)
                W.PileType = ModMain.GetTextToCharNew(e, j, vbCr)
            End If

            If (MyVer >= 9.047) Then
                W.Swater = ModMain.GetTextToCharNew(e, j, vbCr)
            End If

            If (MyVer >= 9.057) Then
                W.PipesIncludeConcreteCap = ModMain.GetTextToCharNew(e, j, vbCr)
            Else
                W.PipesIncludeConcreteCap = False
            End If

            'Combined Sheet Pile 
            If (MyVer >= 10.004) Then
                'Sheet pile
                j = StringToSheetPile(e, j, W.CombinedSheet, DIVS, MyVer)

                'data
                CombinedSheetPileAdditionalData_FromString(e, W.CombinedSheetData, MyVer, DIVS, j)

            Else
                ' Before 10.004 the combined sheet pile is set from the main sheet pile.
                W.CombinedSheet = W.Sheet
            End If

            ' Tolerance limits always go to their parser, and MyVer lets that parser decide what
            ' to read. As with the other helper calls that take j as an argument, the reads that
            ' follow continue from j.
            StringToToleranceLimits(e, promo.CIRC_TOL, DIVS, MyVer, j, MyI)

            If (MyVer >= 10.1) Then
                ' An existing settings object on W is reused and filled; a new one is created only
                ' when none exists.
                If (W.Lag_Settings Is Nothing) Then W.Lag_Settings = New MOD_Lagging.LaggingAnalysisSettings
                W.Lag_Settings.FromString(e, DIVS, j, MyVer)
            Else
                W.Lag_Settings = New MOD_Lagging.LaggingAnalysisSettings
            End If

            If (MyVer >= 11.007) Then
                W.Secant_EmptyPile_Different = ModMain.GetTextToCharNew(e, j, DIVS)
                W.Secant_EmptyPile_Size = ModMain.GetTextToCharNew(e, j, vbCr)
            Else
                W.Secant_EmptyPile_Different = False
                ' For older files the empty-pile size takes the wall width W.W read earlier.
                W.Secant_EmptyPile_Size = W.W
            End If

            'unreinforced concrete material
            If (MyVer >= 11.07) Then
                W.UnreinforcedConcMatIndex = ModMain.GetTextToCharNew(e, j, vbCr)
            Else
                ' Files before 11.07 get an unreinforced concrete material index of -1.
                W.UnreinforcedConcMatIndex = -1
            End If

            'extra empty piles
            If (MyVer >= 12.04) Then
                W.Secant_MultipleEmptyPiles = ModMain.GetTextToCharNew(e, j, DIVS)
                W.Secant_NemptyPiles = ModMain.GetTextToCharNew(e, j, vbCr)
            Else
                W.Secant_MultipleEmptyPiles = False
                ' Files before 12.04 get no multiple empty piles and a count of 1.
                W.Secant_NemptyPiles = 1
            End If

            'optionUseDifferentActiveDelta
            If (MyVer >= 12.06) Then
                promo.OptUseDifferentActiveDelta = ModMain.GetTextToCharNew(e, j, DIVS)
                promo.DFR_A = ModMain.GetTextToCharNew(e, j, DIVS)
                promo.DFR_AP = ModMain.GetTextToCharNew(e, j, vbCr)
            Else
                promo.OptUseDifferentActiveDelta = False
                ' Without separate active values, the active friction coefficients copy the
                ' above-water and below-water values read near the top.
                promo.DFR_A = promo.DFR
                promo.DFR_AP = promo.DFRP
            End If

            ' CutWallFace, TimberMatIndex and ID are each set before their version check, so older
            ' files get False, 0 and -1 respectively.
            W.CutWallFace = False

            'cut wall face
            If (MyVer >= 12.3) Then
                W.CutWallFace = ModMain.GetTextToCharNew(e, j, vbCr)
            End If

            'lagging steel
            If (MyVer >= 12.58) Then
                W.Lag_SteelFy = ModMain.GetTextToCharNew(e, j, DIVS)
                W.Lag_SteelT = ModMain.GetTextToCharNew(e, j, vbCr)
            Else
                ' For older files the lagging steel takes the wall's FySteel value and a
                ' Lag_SteelT of 1.
                W.Lag_SteelFy = W.FySteel
                W.Lag_SteelT = 1
            End If

            'box sheet pile
            W.MyBoxSheet = New MOD_BoxSheetPiles.BoxSheetPile
            ' MyBoxSheet is always replaced by a fresh object, so any earlier box sheet data on W
            ' is dropped, even for old files that then read nothing into it.
            If (MyVer >= 12.73) Then
                W.MyBoxSheet.FromString(e, DIVS, j, MyVer)
            End If

            'timberMatIndex
            W.TimberMatIndex = 0
            If (MyVer >= 12.74) Then
                W.TimberMatIndex = ModMain.GetTextToCharNew(e, j, vbCr)
            End If

            'IDelement 
            W.ID = -1
            If (MyVer >= 12.88) Then
                W.ID = ModMain.GetTextToCharNew(e, j, vbCr)
            End If

            ' From 17.01 on, a flag line is followed by a full slab record for the secondary pile.
            ' Older files leave both fields untouched.
            If (MyVer >= 17.01) Then
                W.HasReinforcedSecondaryPile = ModMain.GetTextToCharNew(e, j, vbCr)
                j = StringToSlab(e, j, W.SecondaryPile, DIVS, MyVer, P3.GeneralInfo)
            End If

            If MyVer >= 17.02 Then
                ' BaseDeltaPercent defaults to 66, the same default used for adhesionPer.
                promo.BaseDeltaPercent = ModMain.GetTextToCharNew(e, j, vbCr)
            Else
                promo.BaseDeltaPercent = 66
            End If

            If MyVer >= 17.09 Then
                promo.WallIsInclined = ModMain.GetTextToCharNew(e, j, DIVS)
                ' An inclination flag and angle share one line; older walls are not inclined and
                ' have BetaWall 0.
                promo.BetaWall = ModMain.GetTextToCharNew(e, j, vbCr)
            Else
                promo.WallIsInclined = False
                promo.BetaWall = 0
            End If

            ' Tag defaults to a single space. Files before 17.16 get a tag from
            ' P3.SetNextWallSectionTag only when optionSetTags is set.
            W.Tag = " "
            If MyVer >= 17.16 Then
                'tags
                W.Tag = ModMain.GetTextToCharNew(e, j, vbCr)
            Else
                If optionSetTags Then
                    W.Tag = P3.SetNextWallSectionTag()
                End If

            End If


            ' GFRP data is read only after 20.03, with an inclusive boundary like the cover check.
            ' The flag and material index share one line.
            If MyVer <= 20.03 Then
                W.UseGFRP = False
                W.GFRPmatIndex = 0
            Else
                W.UseGFRP = ModMain.GetTextToCharNew(e, j, DIVS)
                W.GFRPmatIndex = ModMain.GetTextToCharNew(e, j, vbCr)
            End If

            ' The returned position is where the next record starts, so callers can chain further
            ' parsers on it.
            Return j
        End Function

    End Class

End Module
End Namespace
