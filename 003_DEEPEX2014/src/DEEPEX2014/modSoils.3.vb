' Parses one soil record out of a saved project text and fills a Soil structure with it, field by
' field, in a fixed order. A cursor (StrtP) starts at the given index and moves past each value
' and its separator: the code adds one character after a DIVS-terminated field and two after a
' vbNewLine-terminated one. The file version MyVER decides which groups of fields are present. For
' older versions, missing fields get defaults or values derived from fields already read, so a few
' locals captured early (the drainage flags, oED, PCI) are kept until the end. The returned cursor
' lets the caller go on to the next record.
Imports System.Math

Namespace DEEPEX2014
Partial Module MODsoils
    ''' <summary>
    ''' Reads from e starting at index nST and writes into S, which the caller owns and which keeps
    ''' any field this method does not assign. Fields within a row are split by DIVS and rows end
    ''' with vbNewLine. The return value is the index just after the last field consumed.
    ''' </summary>
    Public Function StringToSoil(ByRef e As String, ByVal nST As Integer, ByRef S As Soil, ByRef DIVS As String, ByRef MyVER As Double) As Integer
        ' Last valid index of e, passed to every GetTextToChar call as the search limit.
        Dim VV As Integer = e.Length - 1
        Dim StrtP As Integer
        Dim oED, PCI As Double
        Dim varStr, rvn As String
        Dim varI As Integer
        Dim bc, bp, bs As Boolean
        bs = True
        StrtP = nST
        S.Name = GetTextToChar(e, StrtP, VV, vbNewLine, True)
        varStr = S.Name.ToString
        ' Skips the name plus the two-character vbNewLine. For example, a name "Clay" starting at
        ' index 10 moves the cursor to 16.
        StrtP = StrtP + varStr.Length + 2
        ' Version thresholds are compared as decimal numbers, so 8.136 comes after 8.1 and 8.18
        ' after 8.169. Every later block depends on this ordering matching the order in which
        ' fields were appended to the format.
        If MyVER >= 8.136 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True)
            S.Description = varStr
            StrtP = StrtP + varStr.Length + 2
        Else
            ' Files before 8.136 have no description row, so the cursor is not moved and a single
            ' space is stored.
            S.Description = " "
        End If
        'Color
        rvn = GetTextToChar(e, StrtP, VV, vbNewLine, True)
        varI = CInt(rvn)
        ' The colour is stored as a signed ARGB integer. The cursor advances by the raw text
        ' length rvn, not by a reformatted value.
        S.Color = Color.FromArgb(varI)
        varStr = rvn.ToString
        StrtP = StrtP + varStr.Length + 2
        'Use in variation
        S.UseInVariation = CBool(GetTextToChar(e, StrtP, VV, vbNewLine, True))
        ' From here on, the cursor advances by the length of the parsed value's ToString. The
        ' saved text therefore has to be written in exactly that form, such as "True" or "1.5", or
        ' later fields are read from the wrong offset.
        varStr = S.UseInVariation.ToString
        StrtP = StrtP + varStr.Length + 2
        'Drainage Condition Control Variables
        bc = CBool(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = bc.ToString
        StrtP = StrtP + varStr.Length + 1
        bp = CBool(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = bp.ToString
        StrtP = StrtP + varStr.Length + 1
        bs = CBool(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = bs.ToString
        StrtP = StrtP + varStr.Length + 1
        '*************************
        Dim bsn As Boolean = CBool(GetTextToChar(e, StrtP, VV, vbNewLine, True))
        varStr = bsn.ToString
        StrtP = StrtP + varStr.Length + 2
        ' IsDrained and IsUndrained share a row with Model. Files at 6.01 or later overwrite both
        ' flags in the BoundaryStress block below.
        S.IsDrained = CBool(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.IsDrained.ToString
        StrtP = StrtP + varStr.Length + 1
        S.IsUndrained = CBool(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.IsUndrained.ToString
        StrtP = StrtP + varStr.Length + 1
        ''**************************
        S.Model = CInt(GetTextToChar(e, StrtP, VV, vbNewLine, True))
        varStr = S.Model.ToString
        StrtP = StrtP + varStr.Length + 2
        'Shear strength parameters
        S.c = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.c.ToString
        StrtP = StrtP + varStr.Length + 1
        S.FR = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.FR.ToString
        StrtP = StrtP + varStr.Length + 1
        S.gd = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.gd.ToString
        StrtP = StrtP + varStr.Length + 1
        S.gt = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.gt.ToString
        StrtP = StrtP + varStr.Length + 1
        S.Kx = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.Kx.ToString
        StrtP = StrtP + varStr.Length + 1
        S.Kz = CDbl(GetTextToChar(e, StrtP, VV, vbNewLine, True))
        varStr = S.Kz.ToString
        StrtP = StrtP + varStr.Length + 2
        'consolidation parameters
        S.Cc = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.Cc.ToString
        StrtP = StrtP + varStr.Length + 1
        S.Ch = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.Ch.ToString
        StrtP = StrtP + varStr.Length + 1
        S.Cr = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.Cr.ToString
        StrtP = StrtP + varStr.Length + 1
        S.Cv = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.Cv.ToString
        StrtP = StrtP + varStr.Length + 1
        S.e0 = CDbl(GetTextToChar(e, StrtP, VV, vbNewLine, True))
        varStr = S.e0.ToString
        StrtP = StrtP + varStr.Length + 2
        'Stress-Strain parameters
        S.E = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.E.ToString
        StrtP = StrtP + varStr.Length + 1
        S.Eoed = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.Eoed.ToString
        StrtP = StrtP + varStr.Length + 1
        ' oED is not stored in S. It is used only to derive rEur for files older than 11.08.
        oED = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = oED.ToString
        StrtP = StrtP + varStr.Length + 1
        S.m = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.m.ToString
        StrtP = StrtP + varStr.Length + 1
        S.v = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.v.ToString
        StrtP = StrtP + varStr.Length + 1
        S.vur = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.vur.ToString
        StrtP = StrtP + varStr.Length + 1
        ' yAngle closes the stress-strain row and is used again to derive FRcv for files older
        ' than 8.092.
        S.yAngle = CDbl(GetTextToChar(e, StrtP, VV, vbNewLine, True))
        varStr = S.yAngle.ToString
        StrtP = StrtP + varStr.Length + 2
        'DC-MC
        S.e50 = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.e50.ToString
        StrtP = StrtP + varStr.Length + 1
        S.f = CDbl(GetTextToChar(e, StrtP, VV, DIVS, True))
        varStr = S.f.ToString
        StrtP = StrtP + varStr.Length + 1
        S.kReese = CDbl(GetTextToChar(e, StrtP, VV, vbNewLine, True))
        varStr = S.kReese.ToString
        StrtP = StrtP + varStr.Length + 2
        'BoundaryStress
        If MyVER >= 6.01 Then
            ' The drainage flags come in the opposite order here (undrained first), and they
            ' replace the values read from the earlier row.
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'S.IsUndrained
            S.IsUndrained = CBool(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'S.IsDrained 
            S.IsDrained = CBool(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True)
            S.SpringType = CInt(varStr)
            StrtP = StrtP + varStr.Length + 2
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True)
            S.Coefh = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True)
            S.Coefv = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True)
            S.KaCV = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True)
            S.KaP = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True)
            S.KoNC = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True)
            S.KpCV = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True)
            S.KpP = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True)
            ' PCI is kept only as a local. For files older than 11.08 it is the numerator of rKur,
            ' and for files older than 6.01 it stays 0.
            PCI = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True)
            S.Kwu = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True)
            S.Pa = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True)
            S.Pref = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        End If
        '-------------------------------------------
        'Su
        '_________________________________

        If MyVER >= 6.1 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True)
            S.Su = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            ' Pre-6.1 files have no Su field. A soil flagged bc alone, without bsn or bp, has its
            ' cohesion moved into Su. For example, c = 50 becomes Su = 50 and c = 0. Every other
            ' soil gets Su = 0.
            If bc AndAlso Not bsn AndAlso Not bp Then
                S.Su = S.c
                S.c = 0
            Else
                S.Su = 0
            End If
        End If
        ' The qC, qS and qNK values read here are replaced by the 8.092 block when the file also
        ' has it.
        If MyVER >= 6.13 Then
            'n60 - qc
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True)
            S.nSPT = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True)
            S.qC = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True)
            S.qS = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True)
            S.qNK = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        End If
        If MyVER >= 7.05 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True)
            S.MinSh = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            S.MinSh = 0
        End If
        ' From 7.07 on, the row holds seven standard-deviation values followed by seven variation
        ' flags, each row ending with vbNewLine.
        If MyVER >= 7.07 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'Use_Percentages,
            S.Use_Percentages = CBool(varStr)
            StrtP = StrtP + varStr.Length + 2

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'STD_C
            S.STD_c = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'STD_E
            S.STD_E = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'STD_Fr
            S.STD_Fr = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'STD_K
            S.STD_K = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'STD_mE
            S.STD_mE = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'STD_Rur
            S.STD_Rur = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'STD_Su
            S.STD_Su = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'Variation c
            S.VAR_C = CBool(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'Variation E
            S.VAR_E = CBool(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'Variation FR
            S.VAR_FR = CBool(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'Variation K
            S.VAR_K = CBool(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'Variation mE
            S.VAR_mE = CBool(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'Variation Rur
            S.VAR_Rur = CBool(varStr)
            StrtP = StrtP + varStr.Length + 1

            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'Variation Su
            S.VAR_Su = CBool(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            ' Defaults for pre-7.07 files: percentage spreads of 5 (10 for E and K) and all
            ' variations enabled.
            S.Use_Percentages = True
            S.STD_Fr = 5
            S.STD_c = 5
            S.STD_Su = 5
            S.STD_E = 10
            S.STD_K = 10
            S.STD_Rur = 5
            S.STD_mE = 5
            ' The LIMmD_ and LIMmU_ limits are assigned only in this branch. Files at 7.07 or
            ' later leave them as S already held them.
            S.LIMmD_c = -5
            S.LIMmD_E = -5
            S.LIMmD_Fr = -5
            S.LIMmD_K = -5
            S.LIMmD_mE = -5
            S.LIMmD_Rur = -5
            S.LIMmD_Su = -5
            S.LIMmU_c = 5
            S.LIMmU_E = 5
            S.LIMmU_Fr = 5
            S.LIMmU_K = 5
            S.LIMmU_mE = 5
            S.LIMmU_Rur = 5
            S.LIMmU_Su = 5
            S.VAR_C = True
            S.VAR_E = True
            S.VAR_FR = True
            S.VAR_K = True
            S.VAR_mE = True
            S.VAR_Rur = True
            S.VAR_Su = True
        End If
        If MyVER >= 7.09 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'Mink
            S.MinK = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        End If
        If MyVER >= 8.061 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'Eu ---> for undrained analysis - AlQ calc
            S.Eu = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            ' Files without an undrained modulus take Eu equal to the drained E.
            S.Eu = S.E
        End If
        If MyVER >= 8.082 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'Bond for drilled shaft - clip anchor f
            S.Bond = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            S.Bond = 20
        End If
        If MyVER >= 8.089 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'UseParatieResistance
            S.UseParatieResistance = CBool(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            S.UseParatieResistance = False
        End If
        ' The value read above is overwritten, so the field is consumed from the text but S always
        ' ends with UseParatieResistance False.
        S.UseParatieResistance = False
        ' This block reads qC, qS and qNK again and replaces the values from the 6.13 block. Files
        ' older than 8.092 get the defaults set in the Else branch, but qC, qS and qNK keep the
        ' values from the 6.13 block when the file has them.
        If MyVER >= 8.092 Then
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'nHammer
            S.nHammer = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'qC
            S.qC = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'qS
            S.qS = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'qNK
            S.qNK = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'OCR
            S.OCR = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'DR
            S.DR = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'D50
            S.D50 = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'FRcv
            S.FRcv = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'FRpeak
            S.FRpeak = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'N60
            S.N60 = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'SVeff
            S.SVeff = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, DIVS, True) 'SVtot
            S.SVtot = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 1
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'PIindex
            S.PIindex = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            S.DR = -1
            S.D50 = -1
            ' Derives the constant-volume angle from the friction angle minus yAngle. For example,
            ' FR = 34 and yAngle = 4 give FRcv = 30.
            S.FRcv = S.FR - S.yAngle
            S.FRpeak = S.FR
            S.N60 = -1
            S.SVeff = -1
            S.SVtot = -1
            S.PIindex = -1
            S.OCR = 1
            ' Only files that also lack the 6.13 block get these qNK, qC and qS defaults.
            If MyVER < 6.13 Then
                S.qNK = 15
                S.qC = -1
                S.qS = -1
            End If
        End If
        If MyVER >= 8.095 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'PL
            S.PL = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            S.PL = -1
        End If
        If MyVER >= 8.153 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'nOCR
            S.nOCR = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            ' Files before 8.153 default the OCR exponent to 0.5.
            S.nOCR = 0.5
        End If
        If MyVER >= 8.158 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'Ks_Nails
            S.Ks_Nails = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            ' Ks_Nails falls back to f, which was read in the DC-MC row.
            S.Ks_Nails = S.f
        End If
        If MyVER >= 8.169 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'SimpleClayType
            S.SimpleClayType = CInt(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            S.SimpleClayType = 0
        End If
        If MyVER >= 8.18 Then
            varStr = GetTextToChar(e, StrtP, VV, vbNewLine, True) 'BondNails
            S.BondNails = CDbl(varStr)
            StrtP = StrtP + varStr.Length + 2
        Else
            ' The nail bond defaults to the shaft bond divided by 1.5. For example, Bond = 20
            ' gives 13.33.
            S.BondNails = System.Math.Round(S.Bond / 1.5, 2)
        End If
        ' GetTextToCharNew receives the cursor, and no explicit advance follows any of these
        ' calls. Consecutive reads therefore rely on that routine moving StrtP past each value and
        ' its separator.
        If MyVER >= 9.02 Then
            S.D10 = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.D30 = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.D60 = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.Cu = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.Ccc = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.eVoid = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.gSolids = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.LLlimit = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.PLlimit = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
        End If
        '10.001.07.05.2008
        If MyVER >= 10.007 Then
            ' Single field on its own row, so it is terminated by vbNewLine.
            S.BondConcreteWalls = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
        End If
        '11.03.05.09.2008
        If MyVER >= 11.03 Then
            S.pPRES_DRY = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.pPRES_WET = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
        Else
            ' Derives the pressures from Pref. For example, Pref = 100 gives pPRES_DRY = 1.2 and
            ' pPRES_WET = 0.66, each rounded to four places.
            S.pPRES_DRY = System.Math.Round(S.Pref / 83.33, 4)
            S.pPRES_WET = System.Math.Round(S.pPRES_DRY * 0.55, 4)
        End If
        '11.08
        If MyVER >= 11.08 Then
            S.rEur = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.rKur = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
        Else
            ' Ratios are rounded to three places and fall back to 3 when the old value is 0 or
            ' less. For example, oED = 90000 and E = 30000 give rEur = 3. PCI is divided by f, not
            ' by a Kur field.
            If oED > 0 Then S.rEur = System.Math.Round(oED / S.E, 3) Else S.rEur = 3
            If PCI > 0 Then S.rKur = System.Math.Round(PCI / S.f, 3) Else S.rKur = 3
        End If
        '11.18.26.01.2009
        If MyVER >= 11.18 Then
            S.UseClaySVEslope = CBool(GetTextToCharNew(e, StrtP, DIVS))
            S.fClaySVEslope = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.SuStart = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
        Else
            S.UseClaySVEslope = False
            ' Without the slope fields, the starting Su equals Su and the slope is 0.
            S.SuStart = S.Su
            S.fClaySVEslope = 0    '=>constant
        End If
        '12.28
        If MyVER >= 12.28 Then
            S.Go = CDbl(GetTextToCharNew(e, StrtP, DIVS))
            S.g70 = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
        Else
            ' Go is computed as 2E/(1+v), twice the usual shear modulus. For example, E = 30000
            ' and v = 0.3 give about 46153.8.
            S.Go = 4 * S.E / (2 * (1 + S.v))
            S.g70 = 0.0005
        End If
        '12.53
        If MyVER >= 12.53 Then
            S.FRu = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
        Else
            S.FRu = 0
        End If
        '12.75
        If MyVER >= 12.75 Then
            S.SoilType = CInt(GetTextToCharNew(e, StrtP, vbNewLine))
        Else
            ' SoilType is derived from the old drainage-control flags, and later assignments win:
            ' bp beats bsn, which beats bc. With bc and bp both True the result is 5, and with
            ' none set it stays 0.
            S.SoilType = 0
            If bc = True Then S.SoilType = 1
            If bsn = True Then S.SoilType = 2
            If bp = True Then S.SoilType = 5
        End If

        '18.04
        If MyVER >= 18.04 Then
            ' From 18.04 on, each of these fields sits on its own row, so every read stops at
            ' vbNewLine.
            S.qBearingULT = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
            S.PYmodel = CInt(GetTextToCharNew(e, StrtP, vbNewLine))
            S.PercentFines = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
            S.WellGradedPercent = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
            S.RatioErock_Side = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
            S.RockQu = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
            S.RQD = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
            S.Rock_JointsOpen = CBool(GetTextToCharNew(e, StrtP, vbNewLine))
            S.UseStrainSoftening = CBool(GetTextToCharNew(e, StrtP, vbNewLine))
            S.RatioResidualReduce = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
            S.ePeak = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
            S.eResidual = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
            S.eRF = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
            S.rF = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
            S.Krm = CDbl(GetTextToCharNew(e, StrtP, vbNewLine))
        Else
            ' Maps SoilType to a default p-y model, which for older files is the SoilType derived
            ' just above. A SoilType outside 0 to 5 matches no case and leaves PYmodel as S held
            ' it. PercentFines, RockQu and the other 18.04 fields not set here also keep their
            ' prior values.
            Select Case S.SoilType
                Case 0, 3, 4
                    S.PYmodel = 1
                Case 1
                    S.PYmodel = 6
                Case 2
                    S.PYmodel = 2
                Case 5
                    S.PYmodel = 5
            End Select
            S.RatioErock_Side = 0.1
            S.eRF = 0.5
            S.rF = 4
            S.Krm = 0.00005
        End If
        '19.28
        If MyVER >= 19.28 Then
            ' Files before 19.28 default SandCharacter to 0, and files before 19.29 default
            ' KnownSoilType to 0.
            S.SandCharacter = CInt(GetTextToCharNew(e, StrtP, vbNewLine))
        Else
            S.SandCharacter = 0
        End If
        If MyVER >= 19.29 Then
            S.KnownSoilType = CInt(GetTextToCharNew(e, StrtP, vbNewLine))
        Else
            S.KnownSoilType = 0
        End If
        ' Cursor just past the last field of this record, which the caller uses as nST for the
        ' next record.
        Return StrtP
    End Function

End Module
End Namespace
