' Rebuilds one retaining-wall definition from a delimited text record, filling the shared wall
' data W and the per-instance data Wi while walking a running character offset through the string.
' Fields are read strictly in file order: fixed fields first, then blocks whose presence depends
' on the record's format version MyVer, with defaults written for versions that lack a block.
' Slab, sheet-pile, steel-beam, user-beam, tolerance and lagging sub-records are handed to their
' own readers, each of which resumes from the current offset. The stage list ST is updated with
' each stage's base-wall activity, and the returned offset lets the caller continue parsing after
' this wall.
Namespace DEEPEX2014
Partial Module MOD_Walls

    ''' <summary>
    ''' Returns the offset just past this wall's record; e is the whole text, nST the offset where
    ''' the record begins, and ST must already hold at least as many stages as the record addresses.
    ''' </summary>
    Public Function StringToWall(ByRef e As String, ByVal nST As Integer, ByRef W As Wall, ByVal MyVer As Double, ByRef DIVS As String, ByRef NoStages As Integer, ByVal optionSetTags As Boolean, ByRef Wi As MOD_WallTemplate.WallInstance, ByRef ST As List(Of MOD_StageClass.Stage), ByRef P3 As Project3D_Deep) As Integer

        Dim buff As String
        ' Last valid index of e, passed to each read as the upper bound of the search.
        Dim nEND As Integer = e.Length - 1
        Dim i As Integer
        Dim ofs As Integer = nST

        ' The name is terminated by CR+LF, so the offset moves past the name and both line-break
        ' characters.
        W.Name = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
        buff = W.Name.ToString
        ofs = ofs + buff.Length + 2

        ' Each DIVS-terminated field advances the offset by the string length of the stored value
        ' plus one, which assumes DIVS is a single character.
        Wi.X = GetTextToChar(e, ofs, nEND, DIVS, True)          'Χ
        buff = Wi.X.ToString
        ofs = ofs + buff.Length + 1

        Wi.Top = GetTextToChar(e, ofs, nEND, DIVS, True)
        buff = Wi.Top.ToString
        ofs = ofs + buff.Length + 1



        W.Econc = GetTextToChar(e, ofs, nEND, DIVS, True)                  'Μέτρο Ελαστικότητας Σκυροδέματος της πάσμας
        buff = W.Econc.ToString
        ofs = ofs + buff.Length + 1


        W.Esteel = GetTextToChar(e, ofs, nEND, DIVS, True)                 'Μέτρο Ελαστικότητας Χάλυβα της πάσμας
        buff = W.Esteel.ToString
        ofs = ofs + buff.Length + 1
        W.Fc = GetTextToChar(e, ofs, nEND, DIVS, True)                     'Χαρακτηριστική Θλιπτική Αντοχή Σκυροδέματος της πάσμας
        buff = W.Fc.ToString
        ofs = ofs + buff.Length + 1
        W.FyRebar = GetTextToChar(e, ofs, nEND, DIVS, True)                'Όριο Διαρροής Οπλισμού της πάσμας
        buff = W.FyRebar.ToString
        ofs = ofs + buff.Length + 1
        W.FySteel = GetTextToChar(e, ofs, nEND, DIVS, True)                'Όριο Διαρροής Χάλυβα της Πάσμας 
        buff = W.FySteel.ToString
        ofs = ofs + buff.Length + 1
        Wi.ELpass = GetTextToChar(e, ofs, nEND, DIVS, True)                'Απόσταση βάσης ακραίας πασσάλου απο το Υπέδαφος
        buff = Wi.ELpass.ToString
        ofs = ofs + buff.Length + 1
        Wi.Nd = GetTextToChar(e, ofs, nEND, DIVS, True)
        buff = Wi.Nd.ToString
        ofs = ofs + buff.Length + 1

        Wi.L = GetTextToChar(e, ofs, nEND, DIVS, True)
        buff = Wi.L.ToString
        ofs = ofs + buff.Length + 1

        W.Lb = GetTextToChar(e, ofs, nEND, DIVS, True)
        buff = W.Lb.ToString
        ofs = ofs + buff.Length + 1


        W.S = GetTextToChar(e, ofs, nEND, DIVS, True)
        buff = W.S.ToString
        ofs = ofs + buff.Length + 1

        W.Sact = GetTextToChar(e, ofs, nEND, DIVS, True)
        buff = W.Sact.ToString
        ofs = ofs + buff.Length + 1

        W.Spass = GetTextToChar(e, ofs, nEND, DIVS, True)
        buff = W.Spass.ToString
        ofs = ofs + buff.Length + 1

        ' Flags and integers are read as raw text first so the advance uses the text actually read
        ' before conversion.
        buff = GetTextToChar(e, ofs, nEND, DIVS, True)
        Wi.UseElPass = CBool(buff)
        ofs = ofs + buff.Length + 1

        buff = GetTextToChar(e, ofs, nEND, DIVS, True)
        W.WallType = CInt(buff)
        ofs = ofs + buff.Length + 1

        ' The wall width closes the first line, so the CR+LF advance of 2 applies here.
        buff = GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
        W.W = CDbl(buff)
        ofs = ofs + buff.Length + 2

        Wi.DFrictionType = GetTextToChar(e, ofs, nEND, DIVS, True)
        buff = Wi.DFrictionType.ToString
        ofs = ofs + buff.Length + 1

        Wi.DFR = GetTextToChar(e, ofs, nEND, DIVS, True)
        buff = Wi.DFR.ToString
        ofs = ofs + buff.Length + 1

        Wi.DFRP = GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
        buff = Wi.DFRP.ToString
        ofs = ofs + buff.Length + 2


        ' Version-gated blocks sit at fixed positions in the record; their order here must match
        ' the writer's order exactly or every later field is read misaligned.
        If MyVer >= 4 Then
            Wi.Y = GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)          'Y
            buff = Wi.Y.ToString
            ofs = ofs + buff.Length + 2
        End If
        If MyVer >= 6.11 Then
            buff = GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.UseReinforcement = CBool(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        End If
        ' Records up to 8.136 hold a single diaphragm section whose length is the whole wall
        ' length Wi.L.
        If MyVer <= 8.136 Then
            ReDim Preserve W.Diaphragm(0)
            ReDim Preserve W.Lslabsection(0)
            W.Lslabsection(0) = Wi.L
            ' StringToSlab parses the section and returns the offset where it stopped.
            ofs = StringToSlab(e, ofs, W.Diaphragm(0), DIVS, MyVer, P3.GeneralInfo)
            ' Spiral flag, vertical bar data and spacings follow the slab only from 6.14; older
            ' records leave these fields as StringToSlab set them.
            If MyVer >= 6.14 Then
                buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
                W.Diaphragm(0).IsSpiral = CBool(buff)
                ofs = ofs + buff.Length + 1

                buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
                W.Diaphragm(0).Rv.Name = buff
                ofs = ofs + buff.Length + 1

                buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
                W.Diaphragm(0).Rv.Ast = CDbl(buff)
                ofs = ofs + buff.Length + 1

                buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
                W.Diaphragm(0).Rv.D = CDbl(buff)
                ofs = ofs + buff.Length + 1

                buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
                W.Diaphragm(0).Sh = CDbl(buff)
                ofs = ofs + buff.Length + 1

                buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
                W.Diaphragm(0).Sv = CDbl(buff)
                ofs = ofs + buff.Length + 2 'CR+LF
            End If
        Else
            ' Newer records store the upper index of the slab sections, not their count: NoSlabs =
            ' 2 means three sections, indices 0 to 2.
            Dim NoSlabs As Integer
            buff = GetTextToChar(e, ofs, nEND, DIVS, True)
            NoSlabs = CInt(buff)
            ofs = ofs + buff.Length + 1

            buff = GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.UseMultipleSlabs = CBool(buff)
            ofs = ofs + buff.Length + 2 'CR+LF

            ' ReDim Preserve keeps any sections already present in W, so existing entries are
            ' overwritten only as far as the loop reaches.
            ReDim Preserve W.Diaphragm(NoSlabs)
            ReDim Preserve W.Lslabsection(NoSlabs)

            For i = 0 To NoSlabs
                ' Each section starts with its own length line, then its slab data, then the same
                ' bar and spacing fields the single-section layout uses.
                buff = GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
                W.Lslabsection(i) = buff
                ofs = ofs + buff.Length + 2 'CR+LF

                ofs = StringToSlab(e, ofs, W.Diaphragm(i), DIVS, MyVer, P3.GeneralInfo)
                ' For MultipleLines sections both widths are set to the larger one, e.g. Tw = 0.6
                ' and Bf = 0.8 leaves both at 0.8.
                If W.Diaphragm(i).Type = MOD_ConcreteSections.ConcreteSection.ConcreteSectionType.MultipleLines Then
                    W.Diaphragm(i).Bf = Math.Max(W.Diaphragm(i).Tw, W.Diaphragm(i).Bf)
                    W.Diaphragm(i).Tw = W.Diaphragm(i).Bf
                End If

                buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
                W.Diaphragm(i).IsSpiral = CBool(buff)
                ofs = ofs + buff.Length + 1

                buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
                W.Diaphragm(i).Rv.Name = buff
                ofs = ofs + buff.Length + 1

                buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
                W.Diaphragm(i).Rv.Ast = CDbl(buff)
                ofs = ofs + buff.Length + 1

                buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
                W.Diaphragm(i).Rv.D = CDbl(buff)
                ofs = ofs + buff.Length + 1

                buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
                W.Diaphragm(i).Sh = CDbl(buff)
                ofs = ofs + buff.Length + 1

                buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
                W.Diaphragm(i).Sv = CDbl(buff)
                ofs = ofs + buff.Length + 2 'CR+LF

            Next i
        End If


        Dim N As Integer

        ' Sheet pile and steel beam sub-records always follow the diaphragm data, each reader
        ' returning the offset after itself.
        ofs = StringToSheetPile(e, ofs, W.Sheet, DIVS, MyVer)
        ofs = StringToSteelBeam(e, ofs, W.Beam, DIVS, MyVer)
        W.Beam.DES = W.Beam.Section
        ' Before 7.04 a single default user beam is created spanning the wall, e.g. Top = 0 and L
        ' = 15 gives Ztop = 0 and Zbot = -15.
        If MyVer < 7.04 Then
            ReDim W.UserBeams(0)
            W.UserBeams(0).E = 1
            W.UserBeams(0).ERC1 = 0
            W.UserBeams(0).ERC2 = 0
            W.UserBeams(0).I = 1
            W.UserBeams(0).Ztop = Wi.Top
            W.UserBeams(0).Zbot = Wi.Top - Wi.L
        Else
            Dim BeamNo As Integer
            ' BeamNo is an upper index, so BeamNo = 0 still yields one beam.
            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            BeamNo = CInt(buff)
            ofs = ofs + buff.Length + 2 'CR+LF

            ' ReDim without Preserve discards any user beams W held before.
            ReDim W.UserBeams(BeamNo)


            For i = 0 To BeamNo
                ofs = StringToUserBeam(e, ofs, W.UserBeams(i), MyVer, DIVS)
            Next i

        End If
        If MyVer >= 7.06 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.SP_ClaysIgnore = CBool(buff)
            ofs = ofs + buff.Length + 1


            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.SP_ClaysM = CDbl(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            ' Records older than 7.06 get fixed defaults for the clay settings.
            W.SP_ClaysIgnore = False
            W.SP_ClaysM = 1.5
        End If

        Dim delta As Double
        If MyVer >= 8.06 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            delta = CDbl(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            ' Without a stored value delta is derived from the wall length and division count,
            ' rounded to three decimals: L = 12 and Nd = 7 give 1.714.
            delta = Math.Round(Wi.L / Wi.Nd, 3)
        End If

        ' Up to 8.062 the concrete and steel unit weights are not stored; defaults depend on the
        ' project's unit system, and any other unit system leaves W's current values untouched.
        If MyVer <= 8.062 Then
            Select Case P3.GeneralInfo.UnitSystem
                Case eUnitSystem.International
                    W.gConc = 0.15
                    W.gSteel = 0.49
                Case eUnitSystem.English
                    W.gConc = 25
                    W.gSteel = 76.9
            End Select
        Else
            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.gConc = CDbl(buff)
            ofs = ofs + buff.Length + 1


            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.gSteel = CDbl(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        End If


        If MyVer >= 8.065 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            Wi.adhesionPer = CDbl(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            ' Default adhesion percentage for records before 8.065.
            Wi.adhesionPer = 66
        End If
        If MyVer >= 8.07 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.FcTP = CDbl(buff)
            ofs = ofs + buff.Length + 1


            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.UsePlainConcrete = CBool(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            W.FcTP = 10
            W.UsePlainConcrete = False
        End If

        If MyVer >= 8.0743 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.FillWConcrete = CBool(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            W.FillWConcrete = False
        End If

        If MyVer >= 8.0744 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.UsePipeThread = CBool(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.ThreadReduce = CDbl(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            W.UsePipeThread = False
            W.ThreadReduce = 50
        End If

        ' No else branch: before 8.08 the three material indices keep whatever values W already
        ' held.
        If MyVer >= 8.08 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.SteelMatIndex = CInt(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.ConcMatIndex = CInt(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.ConcSteelIndex = CInt(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        End If

        ' Records before 8.081 have no fixity flags, so all four are set to True.
        If MyVer >= 8.081 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            Wi.FIX_ROT_bot = CBool(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            Wi.FIX_ROT_top = CBool(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            Wi.FIX_TR_bot = CBool(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            Wi.FIX_TR_top = CBool(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            'Assign old values

            Wi.FIX_ROT_bot = True
            Wi.FIX_ROT_top = True
            Wi.FIX_TR_bot = True
            Wi.FIX_TR_top = True

        End If

        ' Lagging settings are absent before 8.1 and are zeroed.
        If MyVer >= 8.1 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.LagType = CInt(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.LagPosition = CInt(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.LagIndex_Conc = CInt(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.LagIndex_Timber = CInt(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.LagPositionUser = CDbl(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            W.LagType = 0
            W.LagPosition = 0
            W.LagIndex_Conc = 0
            W.LagIndex_Timber = 0
            W.LagPositionUser = 0
        End If

        If MyVer >= 8.119 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.ConcreteEffectI = CDbl(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            W.ConcreteEffectI = 25
        End If

        If MyVer >= 8.128 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.LxUnbraced_Subgrade = CDbl(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            W.LxUnbraced_Subgrade = 5
        End If

        ' Pile offset data appears from 8.144; older records get offset disabled with zero values.
        If MyVer >= 8.144 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.UsePileOffset = CBool(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.PileOffset = CDbl(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.PileOffsetRigidBehavior = CBool(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.PileOffsetStiffnessFactor = CDbl(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            W.UsePileOffset = False
            W.PileOffset = 0
            W.PileOffsetRigidBehavior = False
            W.PileOffsetStiffnessFactor = 0
        End If

        If MyVer >= 8.145 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            Wi.adhesionPerSu = CDbl(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            Wi.adhesionPerSu = 0
        End If

        ' Cover flag is stored only after 8.146.
        If MyVer <= 8.146 Then
            W.UseCover = False
        Else
            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.UseCover = CBool(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        End If
        ' Up to 8.16 every stage from 0 to NoStages is marked as having the base wall active; a
        ' negative NoStages still marks stage 0, so ST must hold at least one entry.
        If MyVer <= 8.16 Then 'Patch 9.91
            If NoStages >= 0 Then
                For i = 0 To NoStages
                    ST(i).BaseWallIsActive = True
                Next
            Else
                ST(0).BaseWallIsActive = True
            End If
        Else
            ' Newer records store an upper stage index N followed by one flag per line; a negative
            ' N reads no flags, and N must not exceed the last index of ST.
            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            N = CInt(buff)
            ofs = ofs + buff.Length + 2 'CR+LF

            If N >= 0 Then
                For i = 0 To N
                    buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
                    ST(i).BaseWallIsActive = CBool(buff)
                    ofs = ofs + buff.Length + 2 'CR+LF
                Next i
            Else
            End If

        End If

        If MyVer >= 8.165 Then
            buff = ModMain.GetTextToChar(e, ofs, nEND, DIVS, True)
            W.UseDoubleChannel = CBool(buff)
            ofs = ofs + buff.Length + 1

            buff = ModMain.GetTextToChar(e, ofs, nEND, Chr(13) & Chr(10), True)
            W.ChannelOffset = CDbl(buff)
            ofs = ofs + buff.Length + 2 'CR+LF
        Else
            W.UseDoubleChannel = False
            W.ChannelOffset = 5.0
        End If

        If MyVer >= 8.183 Then
            ' From here on ofs is not advanced after a read; it is passed into GetTextToCharNew,
            ' and the code relies on that call to move it past the field and its terminator.
            Wi.IsSlave = CBool(GetTextToCharNew(e, ofs, Chr(13)))
        Else
            Wi.IsSlave = False
        End If

        ' Swater defaults to Sact and is replaced only when a record of 9.047 or later stores its
        ' own value.
        W.Swater = W.Sact

        ' Records up to 9.045 lack a wall type class, so it is computed from the wall data already
        ' read, which is why this comes after all earlier fields.
        If MyVer <= 9.045 Then
            Dim WTclass As New WallTypeClass
            W.WallTypeClassIndex = WTclass.DetermineWallTypeClassInteger(W)
            W.PipeIsCustom = False
            W.PileType = 0
        Else
            W.WallTypeClassIndex = GetTextToCharNew(e, ofs, DIVS)
            W.PipeIsCustom = GetTextToCharNew(e, ofs, DIVS)     'PatchCode 9.05
            W.PileType = GetTextToCharNew(e, ofs, Chr(13))
        End If

        If MyVer >= 9.047 Then
            W.Swater = GetTextToCharNew(e, ofs, Chr(13))
        End If

        If MyVer >= 9.057 Then
            W.PipesIncludeConcreteCap = GetTextToCharNew(e, ofs, Chr(13))
        Else
            W.PipesIncludeConcreteCap = False
        End If

        ' From 10.004 a combined sheet pile and its extra data follow; older records copy the main
        ' sheet pile into the combined one.
        If MyVer >= 10.004 Then

            ofs = StringToSheetPile(e, ofs, W.CombinedSheet, DIVS, MyVer)

            CombinedSheetPileAdditionalData_FromString(e, W.CombinedSheetData, MyVer, DIVS, ofs)
        Else
            W.CombinedSheet = W.Sheet
        End If

        ' Tolerance limits are read for every version; the reader is given MyVer and the running
        ' offset.
        StringToToleranceLimits(e, Wi.CIRC_TOL, DIVS, MyVer, ofs, P3.GeneralInfo)

        If MyVer >= 10.1 Then
            ' An existing settings object is reused and refilled; older records always get a fresh
            ' default object.
            If W.Lag_Settings Is Nothing Then W.Lag_Settings = New LaggingAnalysisSettings()
            W.Lag_Settings.FromString(e, DIVS, ofs, MyVer)
        Else
            W.Lag_Settings = New LaggingAnalysisSettings()
        End If

        If MyVer >= 11.007 Then
            W.Secant_EmptyPile_Different = CBool(GetTextToCharNew(e, ofs, DIVS))
            W.Secant_EmptyPile_Size = GetTextToCharNew(e, ofs, Chr(13))
        Else
            W.Secant_EmptyPile_Different = False
            ' Without stored data the empty-pile size falls back to the wall width W.W read from
            ' the first line.
            W.Secant_EmptyPile_Size = W.W
        End If

        If MyVer >= 11.07 Then
            W.UnreinforcedConcMatIndex = CInt(GetTextToCharNew(e, ofs, Chr(13)))
        Else
            ' -1 marks that no unreinforced concrete material has been chosen.
            W.UnreinforcedConcMatIndex = -1
        End If

        If MyVer >= 12.04 Then
            W.Secant_MultipleEmptyPiles = CBool(GetTextToCharNew(e, ofs, DIVS))
            W.Secant_NemptyPiles = CInt(GetTextToCharNew(e, ofs, Chr(13)))
        Else
            W.Secant_MultipleEmptyPiles = False
            ' Older records assume a single empty pile.
            W.Secant_NemptyPiles = 1
        End If

        If MyVer >= 12.06 Then
            Wi.OptUseDifferentActiveDelta = CBool(GetTextToCharNew(e, ofs, DIVS))
            Wi.DFR_A = CDbl(GetTextToCharNew(e, ofs, DIVS))
            Wi.DFR_AP = CDbl(GetTextToCharNew(e, ofs, Chr(13)))
        Else
            Wi.OptUseDifferentActiveDelta = False
            ' Without a separate active friction setting, the active values copy the general
            ' friction values read earlier.
            Wi.DFR_A = Wi.DFR
            Wi.DFR_AP = Wi.DFRP
        End If

        ' Default is set before the version test so older records never keep a stale value.
        W.CutWallFace = False
        If MyVer >= 12.3 Then W.CutWallFace = CBool(GetTextToCharNew(e, ofs, Chr(13)))

        If MyVer >= 12.58 Then
            W.Lag_SteelFy = CDbl(GetTextToCharNew(e, ofs, DIVS))
            W.Lag_SteelT = CDbl(GetTextToCharNew(e, ofs, Chr(13)))
        Else
            ' Lagging steel strength defaults to the wall's steel yield strength read near the
            ' start of the record.
            W.Lag_SteelFy = W.FySteel
            W.Lag_SteelT = 1.0
        End If

        ' A new box sheet pile is always created, so older records end up with a default object
        ' rather than any previous one.
        W.MyBoxSheet = New BoxSheetPile
        If MyVer >= 12.73 Then W.MyBoxSheet.FromString(e, DIVS, ofs, MyVer)

        W.TimberMatIndex = 0
        If MyVer >= 12.74 Then W.TimberMatIndex = CInt(GetTextToCharNew(e, ofs, Chr(13)))

        ' -1 is the identifier when the record carries none.
        W.ID = -1
        If MyVer >= 12.88 Then
            W.ID = CInt(GetTextToCharNew(e, ofs, Chr(13)))
        End If
        ' The secondary pile section is read whenever the version allows it, regardless of the
        ' stored flag.
        If MyVer >= 17.01 Then
            W.HasReinforcedSecondaryPile = CBool(GetTextToCharNew(e, ofs, Chr(13)))
            ofs = StringToSlab(e, ofs, W.SecondaryPile, DIVS, MyVer, P3.GeneralInfo)
        End If
        If MyVer >= 17.02 Then
            Wi.BaseDeltaPercent = CDbl(GetTextToCharNew(e, ofs, Chr(13)))
        Else
            ' Default base friction percentage for records before 17.02.
            Wi.BaseDeltaPercent = 66
        End If

        If MyVer >= 17.09 Then      'PatchCode 17.09
            Wi.WallIsInclined = CBool(GetTextToCharNew(e, ofs, DIVS))
            Wi.BetaWall = CDbl(GetTextToCharNew(e, ofs, Chr(13)))
        Else
            Wi.WallIsInclined = False
            Wi.BetaWall = 0
        End If

        ' A single space is the tag when nothing else applies; old records get a project-generated
        ' tag only when optionSetTags is set.
        W.Tag = " "
        If MyVer >= 17.16 Then
            W.Tag = GetTextToCharNew(e, ofs, Chr(13))
        Else
            If optionSetTags Then
                W.Tag = P3.SetNextWallSectionTag()
            End If
        End If
        ' GFRP use is stored only after 20.03; older records have it off with material index 0.
        If MyVer <= 20.03 Then
            W.UseGFRP = False
            W.GFRPmatIndex = 0
        Else
            W.UseGFRP = CBool(GetTextToCharNew(e, ofs, DIVS))
            W.GFRPmatIndex = CInt(GetTextToCharNew(e, ofs, Chr(13)))
        End If

        ' The final offset is returned so the caller can parse whatever follows this wall in e.
        StringToWall = ofs
    End Function

End Module

End Namespace
