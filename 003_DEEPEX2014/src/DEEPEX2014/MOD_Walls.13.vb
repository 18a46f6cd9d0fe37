' Reads one wall record out of a text project file, starting at a given character position. It
' fills a WallInstance, a local Wall with its section, material, lagging and pile data, and the
' shared stage list. A single integer cursor walks the text field by field, and each field ends at
' either the divider string or a CR LF pair. The file version decides which fields are present;
' missing ones get fixed defaults or copies of fields read earlier. Fields must be read in exactly
' the order they were written, because a skipped or extra read shifts every later value. Nested
' parts such as slabs, sheet piles, beams, tolerance limits, lagging settings and box sheet piles
' are read by helper routines that work from the same cursor.
#Region "Option + Imports"
Option Explicit On
Option Infer On

Imports System
Imports System.Linq
Imports DEEPEX2014.sMOD_GR_Calc
Imports OpenTK.Graphics
Imports DEEPEX2014.MOD_Hyperstatic
Imports DEEPEX2014.MOD_Walls.Wall
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Piers
Imports DEEPEX2014.MOD_Lagging
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_BoxSheetPiles.BoxSheetPile
#End Region

Namespace DEEPEX2014
Partial Module MOD_Walls

    ''' <summary>
    ''' Returns the cursor position just past the last field read, so the caller can continue with
    ''' the next record. nST is the start index of the record, and MyVer is the file version that
    ''' gates each optional block. ST is changed in place when the file carries per-stage wall
    ''' flags. P3 supplies the unit system, the general info for slab parsing and, when requested,
    ''' new section tags.
    ''' </summary>
    Public Function StringToWallInstance(ByRef e As String, ByVal nST As Integer, ByVal MyVer As Double,
                                         ByRef DIVS As String, ByVal optionSetTags As Boolean, ByRef Wi As MOD_WallTemplate.WallInstance, ByRef ST As List(Of MOD_StageClass.Stage), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef P3 As Project3D_Deep) As Integer
        Dim myWall As New Wall
        Dim retLng As String
        Dim i As Integer
        ' Last valid index of the text, passed to every GetTextToChar call as the upper bound of
        ' its search.
        Dim ln As Integer = e.Length - 1
        Dim ig As Integer
        Dim unsupLength As Double

        ' ig is the single read cursor for the whole record. Every later read either advances it
        ' by hand or goes through a helper that moves it or returns the new position.
        ig = nST
        Wi.Name = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
        retLng = Wi.Name.ToString
        ' The name ends with CR LF, so the cursor skips the name plus two characters to land on
        ' the first character of the next line.
        ig = ig + retLng.Length + 2

        ' No GetTextToCharNew call is followed by a manual advance, so the cursor moves inside
        ' that call. The GetTextToChar calls below leave it in place, and the code adds the field
        ' length itself.
        Wi.X = CDbl(GetTextToCharNew(e, ig, DIVS))
        Wi.Top = CDbl(GetTextToCharNew(e, ig, DIVS))
        myWall.Econc = CDbl(GetTextToCharNew(e, ig, DIVS))
        myWall.Esteel = CDbl(GetTextToCharNew(e, ig, DIVS))
        myWall.Fc = CDbl(GetTextToChar(e, ig, ln, DIVS, True))
        ' The step uses the length of the converted value printed back as text, not the raw field,
        ' so it relies on the stored text having that same form. For example, a stored 25 prints
        ' as "25", giving a step of 2 plus 1 for the divider.
        retLng = myWall.Fc.ToString
        ' Adding 1 skips a one-character divider; fields that end a line add 2 instead, for CR and
        ' LF.
        ig = ig + retLng.Length + 1
        myWall.FyRebar = CDbl(GetTextToChar(e, ig, ln, DIVS, True))
        retLng = myWall.FyRebar.ToString
        ig = ig + retLng.Length + 1
        myWall.FySteel = CDbl(GetTextToChar(e, ig, ln, DIVS, True))
        retLng = myWall.FySteel.ToString
        ig = ig + retLng.Length + 1

        Wi.ELpass = CDbl(GetTextToChar(e, ig, ln, DIVS, True))
        retLng = Wi.ELpass.ToString
        ig = ig + retLng.Length + 1

        Wi.Nd = CInt(GetTextToChar(e, ig, ln, DIVS, True))
        retLng = Wi.Nd.ToString
        ig = ig + retLng.Length + 1

        Wi.L = CDbl(GetTextToChar(e, ig, ln, DIVS, True))
        retLng = Wi.L.ToString
        ig = ig + retLng.Length + 1

        myWall.Lb = CDbl(GetTextToChar(e, ig, ln, DIVS, True))
        retLng = myWall.Lb.ToString
        ig = ig + retLng.Length + 1

        myWall.S = CDbl(GetTextToChar(e, ig, ln, DIVS, True))
        retLng = myWall.S.ToString
        ig = ig + retLng.Length + 1

        myWall.Sact = CDbl(GetTextToChar(e, ig, ln, DIVS, True))
        retLng = myWall.Sact.ToString
        ig = ig + retLng.Length + 1

        myWall.Spass = CDbl(GetTextToChar(e, ig, ln, DIVS, True))
        retLng = myWall.Spass.ToString
        ig = ig + retLng.Length + 1

        ' Here the raw text is kept in retLng before conversion, so the step matches the stored
        ' field exactly, whatever spelling the Boolean has.
        retLng = GetTextToChar(e, ig, ln, DIVS, True)
        Wi.UseElPass = CBool(retLng)
        ig = ig + retLng.Length + 1

        retLng = GetTextToChar(e, ig, ln, DIVS, True)
        myWall.WallType = CInt(retLng)
        ig = ig + retLng.Length + 1

        ' W is the last field on this line, so the read stops at CR LF and the step adds 2.
        retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
        myWall.W = CDbl(retLng)
        ig = ig + retLng.Length + 2

        Wi.DFrictionType = CInt(GetTextToChar(e, ig, ln, DIVS, True))
        retLng = Wi.DFrictionType.ToString
        ig = ig + retLng.Length + 1

        Wi.DFR = CDbl(GetTextToChar(e, ig, ln, DIVS, True))
        retLng = Wi.DFR.ToString
        ig = ig + retLng.Length + 1

        Wi.DFRP = CDbl(GetTextToChar(e, ig, ln, ControlChars.CrLf, True))
        retLng = Wi.DFRP.ToString
        ig = ig + retLng.Length + 2

        ' Each version test from here on guards a field added to the format later. Files older
        ' than the threshold do not contain that field, so the cursor must not move for them.
        If MyVer >= 4.0 Then
            Wi.Y = CDbl(GetTextToChar(e, ig, ln, ControlChars.CrLf, True))
            retLng = Wi.Y.ToString
            ig = ig + retLng.Length + 2
        End If

        If MyVer >= 6.11 Then
            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.UseReinforcement = CBool(retLng)
            ig = ig + retLng.Length + 2
        End If

        'SLABS
        If MyVer <= 8.136 Then
            ' Files up to 8.136 hold exactly one slab section. The arrays get a single slot, and
            ' that section runs the full wall length L.
            ReDim Preserve myWall.Diaphragm(0)
            ReDim Preserve myWall.Lslabsection(0)

            myWall.Lslabsection(0) = Wi.L
            ' StringToSlab returns the cursor position after the slab's own fields, so its result
            ' replaces ig.
            ig = StringToSlab(e, ig, myWall.Diaphragm(0), DIVS, MyVer, P3.GeneralInfo)

            ' From 6.14 up to 8.136, the spiral flag, rebar name, area, diameter and the two
            ' spacings follow the slab on one line. Older files do not set them here.
            If MyVer >= 6.14 Then
                retLng = GetTextToChar(e, ig, ln, DIVS, True)
                myWall.Diaphragm(0).IsSpiral = CBool(retLng)
                ig = ig + retLng.Length + 1

                retLng = GetTextToChar(e, ig, ln, DIVS, True)
                myWall.Diaphragm(0).Rv.Name = retLng
                ig = ig + retLng.Length + 1

                retLng = GetTextToChar(e, ig, ln, DIVS, True)
                myWall.Diaphragm(0).Rv.Ast = CDbl(retLng)
                ig = ig + retLng.Length + 1

                retLng = GetTextToChar(e, ig, ln, DIVS, True)
                myWall.Diaphragm(0).Rv.D = CDbl(retLng)
                ig = ig + retLng.Length + 1

                retLng = GetTextToChar(e, ig, ln, DIVS, True)
                myWall.Diaphragm(0).Sh = CDbl(retLng)
                ig = ig + retLng.Length + 1

                retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
                myWall.Diaphragm(0).Sv = CDbl(retLng)
                ig = ig + retLng.Length + 2
            End If
        Else
            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            ' The stored count is the highest index, not the number of slabs. A value of 2 gives
            ' arrays 0 to 2 and three slab sections read by the loop.
            Dim nSlab As Integer = CInt(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.UseMultipleSlabs = CBool(retLng)
            ig = ig + retLng.Length + 2

            ' Both arrays are resized to the same upper bound, which the loop relies on to index
            ' lengths and slabs together.
            ReDim Preserve myWall.Diaphragm(nSlab)
            ReDim Preserve myWall.Lslabsection(nSlab)

            For i = 0 To nSlab
                ' Each slab section starts with its length on its own line, followed by the slab
                ' data and then the reinforcement line.
                retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
                myWall.Lslabsection(i) = CDbl(retLng)
                ig = ig + retLng.Length + 2

                ig = StringToSlab(e, ig, myWall.Diaphragm(i), DIVS, MyVer, P3.GeneralInfo)

                ' A circular section has one diameter, so both sizes take the larger value. Tw 0.6
                ' and Bf 0.5 become 0.6 and 0.6.
                If myWall.Diaphragm(i).Type = MOD_ConcreteSections.CrossSectionType.CIRCULAR Then
                    myWall.Diaphragm(i).Bf = Math.Max(myWall.Diaphragm(i).Tw, myWall.Diaphragm(i).Bf)
                    myWall.Diaphragm(i).Tw = myWall.Diaphragm(i).Bf
                End If

                retLng = GetTextToChar(e, ig, ln, DIVS, True)
                myWall.Diaphragm(i).IsSpiral = CBool(retLng)
                ig = ig + retLng.Length + 1

                retLng = GetTextToChar(e, ig, ln, DIVS, True)
                myWall.Diaphragm(i).Rv.Name = retLng
                ig = ig + retLng.Length + 1

                retLng = GetTextToChar(e, ig, ln, DIVS, True)
                myWall.Diaphragm(i).Rv.Ast = CDbl(retLng)
                ig = ig + retLng.Length + 1

                retLng = GetTextToChar(e, ig, ln, DIVS, True)
                myWall.Diaphragm(i).Rv.D = CDbl(retLng)
                ig = ig + retLng.Length + 1

                retLng = GetTextToChar(e, ig, ln, DIVS, True)
                myWall.Diaphragm(i).Sh = CDbl(retLng)
                ig = ig + retLng.Length + 1

                retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
                myWall.Diaphragm(i).Sv = CDbl(retLng)
                ig = ig + retLng.Length + 2
            Next

        End If
        '-------------------------------------------------------------------

        'SHEET PILE
        ig = StringToSheetPile(e, ig, myWall.Sheet, DIVS, MyVer)

        'STEEL BEAM
        ig = StringToSteelBeam(e, ig, myWall.Beam, DIVS, MyVer)
        ' The beam's DES field starts equal to the section just read by StringToSteelBeam.
        myWall.Beam.DES = myWall.Beam.Section

        If MyVer < 7.04 Then
            ' user defined beams
            ReDim myWall.UserBeams(0)

            myWall.UserBeams(0).E = 1.0
            myWall.UserBeams(0).ERC1 = 0
            myWall.UserBeams(0).ERC2 = 0
            myWall.UserBeams(0).I = 1.0
            myWall.UserBeams(0).Ztop = Wi.Top
            myWall.UserBeams(0).Zbot = Wi.Top - Wi.L

        Else
            ' UserDefined Beams
            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            ' As with slabs, the stored value is the upper index, so nUserBeams plus one beams are
            ' read. StringToUserBeam returns the cursor after each one.
            Dim nUserBeams As Integer = CInt(retLng)
            ig = ig + retLng.Length + 2

            ReDim myWall.UserBeams(nUserBeams)

            For i = 0 To nUserBeams
                ig = StringToUserBeam(e, ig, myWall.UserBeams(i), MyVer, DIVS)
            Next

        End If
        '-------------------------------------------------------------------

        ' Ignore clay section after top plastic hinge
        If MyVer >= 7.06 Then
            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.SP_ClaysIgnore = CBool(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.SP_ClaysM = CDbl(retLng)
            ig = ig + retLng.Length + 2
        Else
            ' For files before 7.06, clay sections are not ignored and the factor defaults to 1.5.
            myWall.SP_ClaysIgnore = False
            myWall.SP_ClaysM = 1.5
        End If
        '-------------------------------------------------------------------

        'MOD_BRY_Unsup_Length
        If MyVer >= 8.06 Then
            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            unsupLength = CDbl(retLng)
            ig = ig + retLng.Length + 2
        Else
            unsupLength = Math.Round(Wi.L / Wi.Nd, 3)
        End If

        'gConc (kN / m3 o lb/ft3)
        'gSteel (kN / m3 o lb/ft3)
        If MyVer <= 8.062 Then
            ' Files up to 8.062 store no unit weights, so they are taken from the project's unit
            ' system. A unit system other than US or MKS leaves both values unchanged.
            Select Case P3.GeneralInfo.UnitSystem
                Case MODprojectInfo.UNITS.US
                    myWall.gConc = 0.15
                    myWall.gSteel = 0.49
                Case MODprojectInfo.UNITS.MKS
                    myWall.gConc = 25.0
                    myWall.gSteel = 76.9
            End Select
        Else
            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.gConc = CDbl(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.gSteel = CDbl(retLng)
            ig = ig + retLng.Length + 2
        End If
        '-------------------------------------------------------------------

        ' adhesion percentage, neglected before version 8.065
        If MyVer >= 8.065 Then
            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            Wi.adhesionPer = CDbl(retLng)
            ig = ig + retLng.Length + 2
        Else
            ' Files before 8.065 get an adhesion default of 66 percent.
            Wi.adhesionPer = 66.0
        End If
        '-------------------------------------------------------------------

        ' plain concrete of strength fc (kPa= kN/m2, psf= lb/ft2)
        If MyVer >= 8.07 Then
            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.FcTP = CDbl(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.UsePlainConcrete = CBool(retLng)
            ig = ig + retLng.Length + 2
        Else
            ' For older files, FcTP defaults to 10 and plain concrete is off.
            myWall.FcTP = 10.0
            myWall.UsePlainConcrete = False
        End If
        '-------------------------------------------------------------------

        ' wall strength fill with conrete 
        If MyVer >= 8.0743 Then
            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.FillWConcrete = CBool(retLng)
            ig = ig + retLng.Length + 2
        Else
            myWall.FillWConcrete = False
        End If
        '-------------------------------------------------------------------

        ' Pipe Piles
        If MyVer >= 8.0744 Then
            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.UsePipeThread = CBool(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.ThreadReduce = CDbl(retLng)
            ig = ig + retLng.Length + 2
        Else
            myWall.UsePipeThread = False
            ' Without stored values, pipe threading is off and the reduction defaults to 50.
            myWall.ThreadReduce = 50.0
        End If
        '-------------------------------------------------------------------

        ' material indices (8.08)
        If MyVer >= 8.08 Then
            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.SteelMatIndex = CInt(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.ConcMatIndex = CInt(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.ConcSteelIndex = CInt(retLng)
            ig = ig + retLng.Length + 2
        End If
        '-------------------------------------------------------------------

        ' fix or release rotation or translation at wall ends (8.081)
        If MyVer >= 8.081 Then
            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            Wi.FIX_ROT_bot = CBool(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            Wi.FIX_ROT_top = CBool(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            Wi.FIX_TR_bot = CBool(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            Wi.FIX_TR_top = CBool(retLng)
            ig = ig + retLng.Length + 2
        Else
            ' Older files default all four end conditions to fixed.
            Wi.FIX_ROT_bot = True
            Wi.FIX_ROT_top = True
            Wi.FIX_TR_bot = True
            Wi.FIX_TR_top = True
        End If
        '-------------------------------------------------------------------

        'Lagging position (8.1)
        If MyVer >= 8.1 Then
            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.LagType = CInt(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.LagPosition = CInt(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.LagIndex_Conc = CInt(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.LagIndex_Timber = CInt(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.LagPositionUser = CDbl(retLng)
            ig = ig + retLng.Length + 2
        Else
            ' Before 8.1, every lagging setting starts at zero.
            myWall.LagType = 0
            myWall.LagPosition = 0
            myWall.LagIndex_Conc = 0
            myWall.LagIndex_Timber = 0
            myWall.LagPositionUser = 0
        End If
        '-------------------------------------------------------------------

        '8.119, Uncracked Effective Concrete Inertia
        If MyVer >= 8.119 Then
            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.ConcreteEffectI = CDbl(retLng)
            ig = ig + retLng.Length + 2
        Else
            ' The effective inertia defaults to 25 when the file predates 8.119.
            myWall.ConcreteEffectI = 25
        End If

        'Lx unbraced length (8.128)
        If MyVer >= 8.128 Then
            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.LxUnbraced_Subgrade = CDbl(retLng)
            ig = ig + retLng.Length + 2
        Else
            myWall.LxUnbraced_Subgrade = 5
        End If

        'PileOffset 8.144
        If MyVer >= 8.144 Then
            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.UsePileOffset = CBool(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.PileOffset = CDbl(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.PileOffsetRigidBehavior = CBool(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.PileOffsetStiffnessFactor = CDbl(retLng)
            ig = ig + retLng.Length + 2
        Else
            ' Before 8.144, the pile offset is off and all of its values are zero.
            myWall.UsePileOffset = False
            myWall.PileOffset = 0
            myWall.PileOffsetRigidBehavior = False
            myWall.PileOffsetStiffnessFactor = 0
        End If
        '-------------------------------------------------------------------

        ' adhesion (su %), introduced in version 8.145
        If MyVer >= 8.145 Then
            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            Wi.adhesionPerSu = CDbl(retLng)
            ig = ig + retLng.Length + 2
        Else
            Wi.adhesionPerSu = 0
        End If
        '-------------------------------------------------------------------

        'lining to be ignored (8.146)
        If MyVer <= 8.146 Then
            ' The test uses <=, so a file of exactly 8.146 still has no cover field; the field is
            ' read only in later versions.
            myWall.UseCover = False
        Else
            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.UseCover = CBool(retLng)
            ig = ig + retLng.Length + 2
        End If
        '-------------------------------------------------------------------

        'STAGES (8.16)
        If MyVer <= 8.16 Then
        Else
            ' The per-stage flags act on the shared stage list ST. The stored number is the
            ' highest stage index, missing stages are created, and surplus stages are removed, so
            ' ST ends with nST_wall plus one entries.
            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            Dim nST_wall As Integer = CInt(retLng)
            ig = ig + retLng.Length + 2

            ' A negative count means no flags were written, and ST is then left exactly as passed
            ' in.
            If nST_wall >= 0 Then
                For i = 0 To nST_wall
                    retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)

                    ' Adding inside the loop keeps ST(i) valid when ST is shorter than the file's
                    ' list. Each new stage gets only a name such as "Stage 3" before its flag is
                    ' set.
                    If i > ST.Count - 1 Then
                        Dim z As New MOD_StageClass.Stage
                        z.Name = "Stage " & i
                        ST.Add(z)
                    End If

                    ST(i).BaseWallIsActive = CBool(retLng)
                    ig = ig + retLng.Length + 2
                Next

                'remove Thwe not needed stages
                If ST.Count - 1 > nST_wall Then
                    ' Example: ST holds 5 stages and nST_wall is 2. nMax is then 4 minus 2, which
                    ' is 2, and RemoveRange(3, 2) leaves stages 0 to 2.
                    Dim nMax As Integer = ST.Count - 1 - nST_wall
                    ST.RemoveRange(nST_wall + 1, nMax)
                End If
            Else
                'no stage present, leave empty
            End If
            '-------------------------------------------------------------------
        End If
        '-------------------------------------------------------------------

        'USE DOUBLE CHANNEL (8.165) 
        If MyVer >= 8.165 Then
            retLng = GetTextToChar(e, ig, ln, DIVS, True)
            myWall.UseDoubleChannel = CBool(retLng)
            ig = ig + retLng.Length + 1

            retLng = GetTextToChar(e, ig, ln, ControlChars.CrLf, True)
            myWall.ChannelOffset = CDbl(retLng)
            ig = ig + retLng.Length + 2
        Else
            myWall.UseDoubleChannel = False
            ' Older files get no double channel and a channel offset of 5.
            myWall.ChannelOffset = 5
        End If
        '-------------------------------------------------------------------

        'Wall is slave (8.183)
        If MyVer >= 8.183 Then
            Wi.IsSlave = CBool(GetTextToCharNew(e, ig))
        Else
            Wi.IsSlave = False
        End If
        '-------------------------------------------------------------------

        myWall.Swater = myWall.Sact

        ' Pile Type
        If MyVer <= 9.045 Then
            ' Up to 9.045, the wall type class is worked out from the wall data already loaded, so
            ' this must stay after those reads. Pipes count as not custom, and the pile type is 0.
            Dim C1 As New MOD_WallTypeClass.WallTypeClass

            myWall.WallTypeClassIndex = C1.DetermineWallTypeClassInteger(myWall)
            myWall.PipeIsCustom = False
            myWall.PileType = 0
        Else
            myWall.WallTypeClassIndex = CInt(GetTextToCharNew(e, ig, DIVS))
            myWall.PipeIsCustom = CBool(GetTextToCharNew(e, ig, DIVS))
            myWall.PileType = CInt(GetTextToCharNew(e, ig))
        End If
        '-------------------------------------------------------------------

        If MyVer >= 9.047 Then myWall.Swater = CDbl(GetTextToCharNew(e, ig))
        '-------------------------------------------------------------------

        'Pipe include concrete in sections ( UseFlexuralPipeRigidity )
        If MyVer >= 9.057 Then
            myWall.PipesIncludeConcreteCap = CBool(GetTextToCharNew(e, ig))
        Else
            myWall.PipesIncludeConcreteCap = False
        End If
        '-------------------------------------------------------------------

        'COMBINED SHEET (10.004)
        If MyVer >= 10.004 Then
            ' The combined sheet uses the same layout as the main sheet, followed by its extra
            ' data. The extra-data routine's result is not assigned to ig, so later reads depend
            ' on that routine moving the cursor itself.
            ig = StringToSheetPile(e, ig, myWall.CombinedSheet, DIVS, MyVer)
            CombinedSheetPileAdditionalData_FromString(e, myWall.CombinedSheetData, MyVer, DIVS, ig)

        Else
            ' Older files have no separate combined sheet, so it takes the main sheet read
            ' earlier.
            myWall.CombinedSheet = myWall.Sheet
        End If
        '-------------------------------------------------------------------

        'TOLERANCE LIMITS (10.004)
        StringToToleranceLimits(e, Wi.CIRC_TOL, DIVS, MyVer, ig, MyI)

        'LAGGING METHODS CURVE PERFORMANCES (10.1)
        If MyVer >= 10.1 Then
            ' An existing settings object is reused when present; otherwise a new one is created.
            ' Either way, the object then reads its own fields from the text at the cursor.
            If myWall.Lag_Settings Is Nothing Then myWall.Lag_Settings = New MOD_Lagging.LaggingAnalysisSettings
            myWall.Lag_Settings.FromString(e, DIVS, ig, MyVer)
        Else
            ' Files before 10.1 always get a fresh settings object, without reading anything.
            myWall.Lag_Settings = New MOD_Lagging.LaggingAnalysisSettings
        End If
        '-------------------------------------------------------------------

        'SECANT PILE, Influence zone for earth pressure (EMPTY PILE) (11.007)
        If MyVer >= 11.007 Then
            myWall.Secant_EmptyPile_Different = CBool(GetTextToCharNew(e, ig, DIVS))
            myWall.Secant_EmptyPile_Size = CDbl(GetTextToCharNew(e, ig))
        Else
            myWall.Secant_EmptyPile_Different = False
            ' Without a stored size, the empty pile takes the wall width W read earlier.
            myWall.Secant_EmptyPile_Size = myWall.W
        End If
        '-------------------------------------------------------------------

        'Unreinforced concrete material (11.07)
        If MyVer >= 11.07 Then
            myWall.UnreinforcedConcMatIndex = CInt(GetTextToCharNew(e, ig))
        Else
            myWall.UnreinforcedConcMatIndex = -1 'undefined index
        End If
        '-------------------------------------------------------------------

        'SECANT PILE, Multiple empty piles (12.04)
        If MyVer >= 12.04 Then
            myWall.Secant_MultipleEmptyPiles = CBool(GetTextToCharNew(e, ig, DIVS))
            myWall.Secant_NemptyPiles = CInt(GetTextToCharNew(e, ig))
        Else
            myWall.Secant_MultipleEmptyPiles = False
            ' Before 12.04, there is a single empty pile and multiple empty piles are off.
            myWall.Secant_NemptyPiles = 1
        End If
        '-------------------------------------------------------------------

        'Different Deltas, one for Actrive and other for anchors   (12.06)
        If MyVer >= 12.06 Then
            Wi.OptUseDifferentActiveDelta = CBool(GetTextToCharNew(e, ig, DIVS))
            Wi.DFR_A = CDbl(GetTextToCharNew(e, ig, DIVS))
            Wi.DFR_AP = CDbl(GetTextToCharNew(e, ig))
        Else
            ' For older files, the active and passive friction values are copied from the general
            ' DFR and DFRP read earlier.
            Wi.OptUseDifferentActiveDelta = False
            Wi.DFR_A = Wi.DFR 'needed for 'WALLTEMPLATE' importing to new walls  
            Wi.DFR_AP = Wi.DFRP
        End If
        '-------------------------------------------------------------------

        'Cut Wall face (12.17)(12.3)
        myWall.CutWallFace = False
        ' CutWallFace is cleared first so that files older than 12.3 keep False. TimberMatIndex
        ' and ID below use the same reset-then-read pattern.
        If MyVer >= 12.3 Then
            myWall.CutWallFace = CBool(GetTextToCharNew(e, ig))
        End If
        '-------------------------------------------------------------------

        'LAG. PASSIVE STEEL PROPERTIES (12.58)
        If MyVer >= 12.58 Then
            myWall.Lag_SteelFy = CDbl(GetTextToCharNew(e, ig, DIVS))
            myWall.Lag_SteelT = CDbl(GetTextToCharNew(e, ig))
        Else
            ' The lagging steel yield defaults to the wall's steel yield, and the thickness
            ' defaults to 1.
            myWall.Lag_SteelFy = myWall.FySteel
            myWall.Lag_SteelT = 1.0
        End If
        '-------------------------------------------------------------------

        'BOX SHEET-PILE 
        myWall.MyBoxSheet = New MOD_BoxSheetPiles.BoxSheetPile
        ' The box sheet pile is always replaced with a new object; only files from 12.73 on fill
        ' it from the text.
        If MyVer >= 12.73 Then myWall.MyBoxSheet.FromString(e, DIVS, ig, MyVer)
        '-------------------------------------------------------------------

        'Indice del materiale strutturale LEGNO ( 12.74 )
        myWall.TimberMatIndex = 0
        If MyVer >= 12.74 Then
            myWall.TimberMatIndex = CInt(GetTextToCharNew(e, ig))
        End If
        '-------------------------------------------------------------------

        'ID
        myWall.ID = -1
        If MyVer >= 12.88 Then
            myWall.ID = CInt(GetTextToCharNew(e, ig))
        End If
        '-------------------------------------------------------------------

        'SECOND REINFORCED PILE
        If (MyVer >= 17.01) Then
            myWall.HasReinforcedSecondaryPile = CBool(GetTextToCharNew(e, ig))
            ' The secondary pile uses the same slab reader, and its returned cursor replaces ig.
            ' Files before 17.01 leave the secondary pile untouched here.
            ig = StringToSlab(e, ig, myWall.SecondaryPile, DIVS, MyVer, P3.GeneralInfo)
        End If
        '-------------------------------------------------------------------

        ' Force top plastic hinge to a percentage of its height
        If (MyVer >= 17.02) Then
            Wi.BaseDeltaPercent = CDbl(GetTextToCharNew(e, ig))
        Else
            ' The top plastic hinge percentage defaults to 66 for files before 17.02.
            Wi.BaseDeltaPercent = 66.0
        End If
        '-------------------------------------------------------------------

        ' Inclined Walls
        If MyVer >= 17.09 Then
            Wi.WallIsInclined = CBool(GetTextToCharNew(e, ig, DIVS))
            Wi.BetaWall = CDbl(GetTextToCharNew(e, ig))
        Else
            Wi.WallIsInclined = False
            ' Older files treat the wall as vertical, with a zero angle.
            Wi.BetaWall = 0.0
        End If
        '-------------------------------------------------------------------

        'SET TAG ( EX: A3, B5...etc... )
        myWall.Tag = " "
        ' From 17.16 on, the tag is read from the file. For older files, a tag is generated
        ' through P3 only when optionSetTags is True; otherwise it stays a single space.
        If MyVer >= 17.16 Then
            myWall.Tag = GetTextToCharNew(e, ig)
        Else
            If optionSetTags = True Then
                myWall.Tag = P3.SetNextWallSectionTag
            End If
        End If
        '-------------------------------------------------------------------

        ' External GFRP Reinfocements
        If MyVer <= 20.03 Then
            ' The test uses <=, so the GFRP flag and material index are read only for versions
            ' after 20.03.
            myWall.UseGFRP = False
            myWall.GFRPmatIndex = 0
        Else
            myWall.UseGFRP = CBool(GetTextToCharNew(e, ig, DIVS))
            myWall.GFRPmatIndex = CInt(GetTextToCharNew(e, ig))
        End If
        '-------------------------------------------------------------------


        Return ig
    End Function


End Module
End Namespace
