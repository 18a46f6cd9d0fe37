' Rebuilds a Support from its text record inside a larger string, starting at character nST and
' returning the index just past the record. Fields are read in a fixed order by GetTextToChar or
' GetTextToCharNew, split by the DIVS separator within a line and by line breaks between groups.
' The cursor i is carried from each read to the next. The file version MyVER decides which fields
' exist: each newer field is read only above its threshold, and older records get fixed defaults,
' so the read order must match the written record field for field. A block of per-index arrays is
' sized from a count in the record and filled with one line per index.
Namespace DEEPEX2014
Partial Module MOD_Supports
    'converte la stringa in input in un nuovo supporto
    Function StringToSupport(ByRef e As String, nST As Integer, ByRef S As Support, ByRef DIVS As String, ByRef MyVER As Double) As Integer
        Dim ST As String
        Dim ICM As Integer
        Dim i As Integer
        ' ICM is the last valid index of e and is passed to every GetTextToChar call as the scan
        ' limit; an empty e gives -1.
        ICM = e.Length - 1

        i = nST
        S.Type = GetTextToChar(e, i, ICM, DIVS, True)
        ST = S.Type.ToString
        ' Each GetTextToChar read advances i by the length of the assigned value's text plus the
        ' separator: 1 after a DIVS field, so DIVS is taken as one character, and 2 after a vbCrLf
        ' field. The stored value must therefore print back with the same number of characters the
        ' field had in the text.
        i = i + ST.Length + 1

        S.Index = GetTextToChar(e, i, ICM, DIVS, True)
        ST = S.Index.ToString
        i = i + ST.Length + 1

        ' WallIndex ends the first line, so the advance below adds 2 for the carriage return and
        ' line feed.
        S.WallIndex = GetTextToChar(e, i, ICM, vbCrLf, True)
        ST = S.WallIndex.ToString
        i = i + ST.Length + 2

        ST = GetTextToChar(e, i, ICM, DIVS, True)
        ' Angle is advanced by the raw field text ST rather than the converted value, so its
        ' length is exact whatever the number format.
        S.Angle = ST
        i = i + ST.Length + 1

        S.S = GetTextToChar(e, i, ICM, DIVS, True)
        ST = S.S.ToString
        i = i + ST.Length + 1

        S.X = GetTextToChar(e, i, ICM, DIVS, True)
        ST = S.X.ToString
        i = i + ST.Length + 1

        S.Z = GetTextToChar(e, i, ICM, DIVS, True)
        ST = S.Z.ToString
        i = i + ST.Length + 1

        S.Lfix = GetTextToChar(e, i, ICM, DIVS, True)
        ST = S.Lfix.ToString
        i = i + ST.Length + 1

        S.Lfree = GetTextToChar(e, i, ICM, DIVS, True)
        ST = S.Lfree.ToString
        i = i + ST.Length + 1

        S.LuH = GetTextToChar(e, i, ICM, DIVS, True)
        ST = S.LuH.ToString
        i = i + ST.Length + 1

        S.LuV = GetTextToChar(e, i, ICM, DIVS, True)
        ST = S.LuV.ToString
        i = i + ST.Length + 1

        ' The text is converted to Boolean and the advance uses Boolean.ToString, so the field
        ' must be written as True or False for the cursor to land on the next line.
        S.UseCustomUnbraced = CType(GetTextToChar(e, i, ICM, vbCrLf, True), Boolean)
        ST = S.UseCustomUnbraced.ToString()
        i += ST.Length + 2

        S.EA = GetTextToChar(e, i, ICM, DIVS, True)
        ST = S.EA.ToString()
        i = i + ST.Length + 1

        S.EI = GetTextToChar(e, i, ICM, DIVS, True)
        ST = S.EI.ToString()
        i = i + ST.Length + 1

        S.Kx = GetTextToChar(e, i, ICM, vbCrLf, True)
        ST = S.Kx.ToString
        i = i + ST.Length + 2

        ' From 6.01 the line after Kx holds start and end wall indices; the WallIndex read here
        ' replaces the one taken from the first line.
        If MyVER >= 6.01 Then
            'inline struts
            S.WallIndex = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.WallIndex.ToString
            i = i + ST.Length + 1

            S.WallIndexEnd = GetTextToChar(e, i, ICM, vbCrLf, True)
            ST = S.WallIndexEnd.ToString
            i = i + ST.Length + 2
            'nuova feature dal 1.01.08 inline strut angle designation'
            'l'angolo
            ST = GetTextToChar(e, i, ICM, DIVS, True)
            S.AnglePlane = ST
            i = i + ST.Length + 1

            ST = GetTextToChar(e, i, ICM, DIVS, True)
            S.FSP_MAX = ST
            i = i + ST.Length + 1

            ST = GetTextToChar(e, i, ICM, DIVS, True)
            S.FSP_MIN = ST
            i = i + ST.Length + 1

            ST = GetTextToChar(e, i, ICM, DIVS, True)
            S.kROT = ST
            i = i + ST.Length + 1

            ST = GetTextToChar(e, i, ICM, vbCrLf, True)
            S.kT = ST
            i = i + ST.Length + 2
        End If
        If MyVER >= 8.088 Then
            'nuova feature materiale specifico per ogni strut, con ELPL dedicato
            ST = GetTextToChar(e, i, ICM, DIVS, True)
            S.UseMaterialStiff = CType(ST, Boolean)
            i = i + ST.Length + 1

            ST = GetTextToChar(e, i, ICM, DIVS, True)
            S.ELPL_stiff = ST
            i = i + ST.Length + 1
            ST = GetTextToChar(e, i, ICM, DIVS, True)
            S.MatType = CInt(ST)
            i += ST.Length + 1
            ST = GetTextToChar(e, i, ICM, vbCrLf, True) 'materiale associato alla strut
            S.MatIndex = CInt(ST)
            i += ST.Length + 2

        Else
            ' Records older than 8.088 carry no material line, so the support gets no dedicated
            ' material stiffness, MatType 1 and MatIndex 0; for example MyVER 8.0 lands here.
            S.UseMaterialStiff = False
            S.ELPL_stiff = 0.0
            S.MatType = 1
            S.MatIndex = 0
        End If

        Dim LEN As Integer
        ' LEN is the upper bound, not the count: LEN 2 gives arrays indexed 0 to 2 and three loop
        ' passes, each reading one line.
        LEN = GetTextToChar(e, i, ICM, vbCrLf, True)
        ST = LEN.ToString
        i = i + ST.Length + 2

        ' ReDim Preserve keeps existing values for indices that survive the resize. FxBasic,
        ' RmaxDYNAMIC, RminDYNAMIC and Pthermal are only sized here; the loop does not read them,
        ' so they keep preserved values or their type defaults.
        ReDim Preserve S.AutoLength(LEN)
        ReDim Preserve S.Fx(LEN) 'numero di fili, forze dei fili
        ReDim Preserve S.FxBasic(LEN) 'numero di fili, forze dei fili BASE se uso sisma
        ReDim Preserve S.RmaxDYNAMIC(LEN)
        ReDim Preserve S.RminDYNAMIC(LEN)
        ReDim Preserve S.Prestress(LEN)
        ReDim Preserve S.IsActive(LEN)
        ReDim Preserve S.IsFixedatEnd(LEN)
        ReDim Preserve S.IsFixedatWall(LEN)
        ReDim Preserve S.IsPrestressed(LEN)
        ReDim Preserve S.Pall(LEN)
        ReDim Preserve S.Pthermal(LEN)
        ReDim Preserve S.PallGEO(LEN)
        ReDim Preserve S.PallSTR(LEN)
        ReDim Preserve S.Prestress(LEN)
        ReDim Preserve S.Pult(LEN)
        ReDim Preserve S.PultGEO(LEN)
        ReDim Preserve S.PultSTR(LEN)
        ReDim Preserve S.ResultsExist(LEN)
        ReDim Preserve S.wL(LEN)
        ReDim Preserve S.StressCheck(LEN)
        ReDim Preserve S.ThermalE(LEN)
        ReDim Preserve S.Temperature(LEN)
        ReDim Preserve S.PaccidentH(LEN)
        ReDim Preserve S.PaccidentY(LEN)
        ReDim Preserve S.TreatSlabAsPlug(LEN)

        ' Within one pass the fields up to ResultsExist are always present, the version-gated
        ' fields after them appear only in newer files, and StressCheck closes the line.
        For j As Integer = 0 To LEN
            S.AutoLength(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.AutoLength(j).ToString()
            i = i + ST.Length + 1


            S.Fx(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.Fx(j).ToString()
            i = i + ST.Length + 1

            S.Prestress(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.Prestress(j).ToString()
            i = i + ST.Length + 1

            S.IsActive(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.IsActive(j).ToString()
            i = i + ST.Length + 1

            S.IsFixedatEnd(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.IsFixedatEnd(j).ToString()
            i = i + ST.Length + 1

            S.IsFixedatWall(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.IsFixedatWall(j).ToString()
            i = i + ST.Length + 1

            S.IsPrestressed(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.IsPrestressed(j).ToString()
            i = i + ST.Length + 1

            S.Pall(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.Pall(j).ToString()
            i = i + ST.Length + 1

            S.PallGEO(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.PallGEO(j).ToString()
            i += ST.Length + 1

            S.PallSTR(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.PallSTR(j).ToString()
            i += ST.Length + 1


            ' Prestress is read a second time at this position; this value replaces the earlier
            ' one, and both slots must stay in the line for the cursor to line up.
            S.Prestress(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.Prestress(j).ToString()
            i = i + ST.Length + 1

            S.Pult(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.Pult(j).ToString()
            i = i + ST.Length + 1

            S.PultGEO(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.PultGEO(j).ToString()
            i += ST.Length + 1

            S.PultSTR(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.PultSTR(j).ToString()
            i += ST.Length + 1

            S.wL(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.wL(j).ToString()
            i = i + ST.Length + 1

            S.ResultsExist(j) = GetTextToChar(e, i, ICM, DIVS, True)
            ST = S.ResultsExist(j).ToString()
            i = i + ST.Length + 1

            If MyVER >= 8.132 Then
                ST = GetTextToChar(e, i, ICM, DIVS, True)
                ' Thermal values appear in the line only from 8.132; older files get 0 and consume
                ' no text.
                S.ThermalE(j) = ST
                i = i + ST.Length + 1
            Else
                S.ThermalE(j) = 0.0
            End If
            If MyVER >= 8.185 Then
                S.TreatSlabAsPlug(j) = GetTextToChar(e, i, ICM, DIVS, True)
                ST = S.TreatSlabAsPlug(j).ToString()
                i = i + ST.Length + 1
            Else
                S.TreatSlabAsPlug(j) = False
            End If
            If MyVER >= 12.14 Then
                ' From here the loop uses GetTextToCharNew with no manual advance after it, so
                ' each following read relies on that call moving i.
                S.PaccidentH(j) = GetTextToCharNew(e, i, DIVS)
                S.PaccidentY(j) = GetTextToCharNew(e, i, DIVS)
            Else
                S.PaccidentH(j) = 0.0
                S.PaccidentY(j) = 0.0
            End If
            If MyVER >= 12.15 Then
                S.Temperature(j) = GetTextToCharNew(e, i, DIVS)
            Else
                S.Temperature(j) = 0.0
            End If

            ' StressCheck ends each line, hence the 2-character advance.
            S.StressCheck(j) = GetTextToChar(e, i, ICM, vbCrLf, True)
            ST = S.StressCheck(j).ToString()
            i = i + ST.Length + 2


        Next

        If MyVER >= 8.087 Then
            'il rgidexzone e fisso viene gestito in automatico, con 50% se fisso, 100% se libero
            ST = GetTextToChar(e, i, ICM, vbCrLf, True)
            S.Rfix = ST
            i = i + ST.Length + 2
        Else
            S.Rfix = 50.0
        End If
        If MyVER >= 8.091 Then
            ST = GetTextToChar(e, i, ICM, vbCrLf, True)
            S.UseElastoPlastic = CType(ST, Boolean)
            i = i + ST.Length + 2
        ElseIf S.Type = SUPPORT_TYPE.STRUT Then
            If S.ELPL_stiff > 0 Then S.UseElastoPlastic = True

        End If
        If MyVER >= 8.094 Then
            ST = GetTextToChar(e, i, ICM, vbCrLf, True)
            S.IsPermanent = CType(ST, Boolean)
            i = i + ST.Length + 2
        Else
            ' Before 8.094 only a BELL_OUT_OF_BASE support is treated as permanent.
            If S.Type <> SUPPORT_TYPE.BELL_OUT_OF_BASE Then
                S.IsPermanent = False
            Else
                S.IsPermanent = True
            End If

        End If
        If MyVER >= 8.131 Then
            ST = GetTextToChar(e, i, ICM, vbCrLf, True)
            S.MomentEffective = ST
            i = i + ST.Length + 2
        Else
            S.MomentEffective = 100.0
        End If
        If MyVER >= 8.146 Then
            ST = GetTextToChar(e, i, ICM, vbCrLf, True)
            S.IsHelicalAnchor = CType(ST, Boolean)
            i = i + ST.Length + 2
        End If
        If MyVER >= 8.168 Then
            ST = GetTextToChar(e, i, ICM, vbCrLf, True)
            S.AllowTension = CType(ST, Boolean)
            i = i + ST.Length + 2
        Else
            S.AllowTension = False
        End If

        If MyVER <= 8.179 Then
            ' Up to 8.179 no wale beam is linked, marked by index -1. Later files give the start
            ' and end indices on one line, the first ended by DIVS and the second by a carriage
            ' return.
            S.WaleBeamIndex = -1
            S.WaleBeamIndexEnd = -1
        Else
            S.WaleBeamIndex = GetTextToCharNew(e, i, DIVS)
            S.WaleBeamIndexEnd = GetTextToCharNew(e, i, ControlChars.Cr)
        End If
        If MyVER >= 8.183 Then
            S.IsSlave = GetTextToCharNew(e, i, ControlChars.Cr)
        Else
            S.IsSlave = False
        End If
        If MyVER >= 10.002 Then
            S.Position = GetTextToCharNew(e, i)
        Else
            S.Position = ANCHOR_POSITION.FREE
        End If

        If MyVER >= 10.01 Then
            S.IsConnectedToHeelBlock = GetTextToCharNew(e, i, DIVS)
            S.HeelBlockConnectionIndex = GetTextToCharNew(e, i, ControlChars.Cr)
        Else
            S.IsConnectedToHeelBlock = False
            S.HeelBlockConnectionIndex = 0
        End If
        If MyVER >= 11.009 Then
            S.IncludeSecondaryPY = GetTextToCharNew(e, i, ControlChars.Cr)
        Else
            S.IncludeSecondaryPY = False
        End If
        If MyVER >= 12.11 Then
            ST = GetTextToCharNew(e, i, ControlChars.Cr)
            ' Files from 12.11 may hold either Boolean text or an integer; TRUE maps to 1 and
            ' FALSE to 0 regardless of case, and anything else must parse with CInt.
            If ST.ToUpper = "TRUE" Then

                S.StrutSectionType = 1
            ElseIf ST.ToUpper = "FALSE" Then
                S.StrutSectionType = 0
            Else
                S.StrutSectionType = CInt(ST)
            End If
        Else
            S.StrutSectionType = 0
        End If
        If MyVER >= 12.15 Then
            S.BetaTemp = GetTextToCharNew(e, i, ControlChars.Cr)
        Else
            S.BetaTemp = 0.7
        End If
        If MyVER >= 12.66 Then
            S.AdjustStiffness = GetTextToCharNew(e, i, ControlChars.Cr)
        Else
            S.AdjustStiffness = False
        End If
        If MyVER >= 12.89 Then
            S.StiffAdjustPercent = GetTextToCharNew(e, i, ControlChars.Cr)
        Else
            ' The default copies Rfix, which is set above either from the file or to 50, so this
            ' step must stay after the Rfix read.
            S.StiffAdjustPercent = S.Rfix
        End If
        If MyVER >= 19.05 Then
            S.ShareReactionload = GetTextToCharNew(e, i, DIVS)
            S.SharedSupportIndex = GetTextToCharNew(e, i, ControlChars.Cr)
        Else
            S.ShareReactionload = False
            S.SharedSupportIndex = -1
        End If
        If MyVER >= 19.25 Then
            ' Tag, BaseSpringMethod and BaseSubgradeReaction have no else branch, so older records
            ' leave whatever S held before the call.
            S.Tag = GetTextToCharNew(e, i, ControlChars.Cr)
        End If
        If MyVER >= 19.26 Then
            S.BaseSpringMethod = GetTextToCharNew(e, i, DIVS)
            S.BaseSubgradeReaction = GetTextToCharNew(e, i, ControlChars.Cr)
        End If

        If S.Type = SUPPORT_TYPE.HELICAL_PILE Then
            'genero un nuovo pile, con la lunghezza dello strutt associato
            Dim L As Double
            ' A helical pile gets a pile model whose single section spans the whole length Lfix
            ' plus Lfree: Lfix 6 and Lfree 4 give a section 10 long. isHelical is set to False,
            ' the section is appended to Li, and ResetDetailedSection then runs against Project3D.
            L = S.Lfix + S.Lfree
            Dim LS As New Lsection(L, 0)
            S.MyPile.MyPile.MyPile.isHelical = False
            S.MyPile.MyPile.MyPile.Lfree = S.Lfree
            S.MyPile.MyPile.MyPile.Lfix = S.Lfix
            S.MyPile.MyPile.MyPile.Angle = S.Angle
            S.MyPile.MyPile.MyPile.Li.Add(LS)
            S.MyPile.ResetDetailedSection(Project3D)

        End If
        If MyVER >= 20.17 Then
            ' From 20.17 three pile install settings are read for every support type, after the
            ' helical pile setup above.
            S.MyPile.MyPile.MyPile.PileInstallMethod = GetTextToCharNew(e, i, ControlChars.Cr)
            S.MyPile.MyPile.MyPile.PrecastTypeDriven = GetTextToCharNew(e, i, ControlChars.Cr)
            S.MyPile.MyPile.MyPile.PileTipIsPlugged = GetTextToCharNew(e, i, ControlChars.Cr)
        End If
        If MyVER >= 20.28 Then
            S.ReleaseSlabVerticalEnds = GetTextToCharNew(e, i, ControlChars.Cr)
        End If

        ' i now points just past this record, so the caller can start reading the next record
        ' there.
        Return i

    End Function

End Module
End Namespace
