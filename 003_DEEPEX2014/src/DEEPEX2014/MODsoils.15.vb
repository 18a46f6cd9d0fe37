' Fills a Soil from the child elements of one XML node. Each child's local name picks a member,
' and its inner text is converted with CInt, CDbl or CBool. Nested groups and lists are handed to
' their own readers. Names that match no Case are skipped without error, so members with no
' element keep whatever value they already had. After the loop a zero vur is replaced with 0.2,
' and SetNextDBIDNegative is called once to finish the load.
Imports System.Xml

Namespace DEEPEX2014
Partial Module MODsoils

#Region "Soils"
    Partial Public Class Soil
        ''' <summary>
        ''' Walks the node list once, in document order, and assigns through one Select Case per
        ''' node. If a name appears twice, the later element wins. Matching uses LocalName, so any
        ''' namespace prefix on an element is ignored. A conversion failure throws out of the loop,
        ''' and members assigned before the bad node keep their new values.
        ''' </summary>
        Public Sub ReadFromXML(ByRef wn As XmlNodeList)
            For Each subNode As XmlNode In wn
                ' Each Case is independent of the others, so the order of elements in the file has
                ' no effect on the result. The only exception is a repeated element, where the
                ' last one is kept.
                Select Case subNode.LocalName
                    Case "Name"
                        ' String members take InnerText exactly as written, including any
                        ' surrounding whitespace. An empty element gives an empty string, not
                        ' Nothing.
                        Name = subNode.InnerText
                    Case "TAG"
                        TAG = subNode.InnerText
                    Case "Description"
                        Description = subNode.InnerText
                    Case "DatabaseID"
                        ' CInt on a string parses it as a number and then rounds with banker's
                        ' rounding. For example, "2.5" becomes 2, "3.5" becomes 4, and non-numeric
                        ' text throws InvalidCastException.
                        DatabaseID = CInt(subNode.InnerText)
                    Case "ProjectID"
                        ProjectID = CInt(subNode.InnerText)
                    Case "SoilType"
                        SoilType = CInt(subNode.InnerText)
                    Case "FR"
                        ' CDbl parses using the current culture's number format, so the decimal
                        ' and group separators expected depend on the machine running the load.
                        FR = CDbl(subNode.InnerText)
                    Case "FRu"
                        FRu = CDbl(subNode.InnerText)
                    Case "yAngle"
                        yAngle = CDbl(subNode.InnerText)
                    Case "c"
                        c = CDbl(subNode.InnerText)
                    Case "Su"
                        Su = CDbl(subNode.InnerText)
                    Case "gt"
                        gt = CDbl(subNode.InnerText)
                    Case "gd"
                        gd = CDbl(subNode.InnerText)
                    Case "UseInVariation"
                        ' CBool accepts "True" or "False" in any letter case, and also numeric
                        ' text. For example, "0" gives False and "1" or "-1" gives True, while
                        ' other words throw.
                        UseInVariation = CBool(subNode.InnerText)
                    Case "Color"
                        ' Color is stored as a single signed 32-bit ARGB value, with alpha in the
                        ' high byte. Any colour with alpha of 128 or more is therefore a negative
                        ' number in the file.
                        Dim tColor As Integer = CInt(subNode.InnerText)
                        ' FromArgb unpacks the four bytes. For example, -16777216 is FF000000 in
                        ' hex, which gives alpha 255 with zero red, green and blue, so the result
                        ' is opaque black.
                        Color = Drawing.Color.FromArgb(tColor)
                    Case "Kx"
                        Kx = CDbl(subNode.InnerText)
                    Case "Kz"
                        Kz = CDbl(subNode.InnerText)
                    Case "Model"
                        Model = CInt(subNode.InnerText)
                    Case "userDefinedFEMmodel"
                        userDefinedFEMmodel = CBool(subNode.InnerText)
                    Case "FEMmodel"
                        FEMmodel = CInt(subNode.InnerText)
                    Case "IsDrained"
                        IsDrained = CBool(subNode.InnerText)
                    Case "IsUndrained"
                        IsUndrained = CBool(subNode.InnerText)
                    Case "UndrainedType"
                        ' The element is spelled UndrainedType and the member UnDrainedType.
                        ' Visual Basic identifiers ignore case, so this is the same member; only
                        ' the element string must match exactly.
                        UnDrainedType = CInt(subNode.InnerText)
                    Case "E"
                        E = CDbl(subNode.InnerText)
                    Case "Eu"
                        Eu = CDbl(subNode.InnerText)
                    Case "m"
                        m = CDbl(subNode.InnerText)
                    Case "v"
                        v = CDbl(subNode.InnerText)
                    Case "vur"
                        vur = CDbl(subNode.InnerText)
                    Case "Pref"
                        Pref = CDbl(subNode.InnerText)
                    Case "Eoed"
                        Eoed = CDbl(subNode.InnerText)
                    Case "Cv"
                        Cv = CDbl(subNode.InnerText)
                    Case "Ch"
                        Ch = CDbl(subNode.InnerText)
                    Case "Cc"
                        Cc = CDbl(subNode.InnerText)
                    Case "Cr"
                        Cr = CDbl(subNode.InnerText)
                    Case "e0"
                        e0 = CDbl(subNode.InnerText)
                    Case "kReese"
                        kReese = CDbl(subNode.InnerText)
                    Case "e50"
                        e50 = CDbl(subNode.InnerText)
                    Case "f"
                        f = CDbl(subNode.InnerText)
                    Case "SpringType"
                        SpringType = CInt(subNode.InnerText)
                    Case "nOCR"
                        nOCR = CDbl(subNode.InnerText)
                    Case "KoNC"
                        KoNC = CDbl(subNode.InnerText)
                    Case "KaCV"
                        KaCV = CDbl(subNode.InnerText)
                    Case "KpCV"
                        KpCV = CDbl(subNode.InnerText)
                    Case "KaP"
                        KaP = CDbl(subNode.InnerText)
                    Case "KpP"
                        KpP = CDbl(subNode.InnerText)
                    Case "Kwu"
                        Kwu = CDbl(subNode.InnerText)
                    Case "rEur"
                        rEur = CDbl(subNode.InnerText)
                    Case "SimpleClayType"
                        SimpleClayType = CInt(subNode.InnerText)
                    Case "Coefv"
                        Coefv = CDbl(subNode.InnerText)
                    Case "Coefh"
                        Coefh = CDbl(subNode.InnerText)
                    Case "Pa"
                        Pa = CDbl(subNode.InnerText)
                    Case "rKur"
                        rKur = CDbl(subNode.InnerText)
                    Case "nSPT"
                        nSPT = CDbl(subNode.InnerText)
                    Case "qC"
                        qC = CDbl(subNode.InnerText)
                    Case "qS"
                        qS = CDbl(subNode.InnerText)
                    Case "qNK"
                        qNK = CDbl(subNode.InnerText)

                    ' MinSh and MinK are read as plain doubles. No limits or defaults are applied
                    ' to them here.
                    Case "MinSh"
                        MinSh = CDbl(subNode.InnerText)
                    Case "MinK"
                        MinK = CDbl(subNode.InnerText)

                    ' The STD_ values are read one per parameter suffix, each as an independent
                    ' double. Missing entries keep their earlier values.
                    Case "STD_Fr"
                        STD_Fr = CDbl(subNode.InnerText)
                    Case "STD_c"
                        STD_c = CDbl(subNode.InnerText)
                    Case "STD_Su"
                        STD_Su = CDbl(subNode.InnerText)
                    Case "STD_E"
                        STD_E = CDbl(subNode.InnerText)
                    Case "STD_mE"
                        STD_mE = CDbl(subNode.InnerText)
                    Case "STD_K"
                        STD_K = CDbl(subNode.InnerText)
                    Case "STD_Rur"
                        STD_Rur = CDbl(subNode.InnerText)

                    ' Each LIMmD_ and LIMmU_ value is read on its own. This reader does not
                    ' compare the two bounds of a pair, so any ordering between them is left to
                    ' later code.
                    Case "LIMmD_Fr"
                        LIMmD_Fr = CDbl(subNode.InnerText)
                    Case "LIMmU_Fr"
                        LIMmU_Fr = CDbl(subNode.InnerText)
                    Case "LIMmD_c"
                        LIMmD_c = CDbl(subNode.InnerText)
                    Case "LIMmU_c"
                        LIMmU_c = CDbl(subNode.InnerText)
                    Case "LIMmD_Su"
                        LIMmD_Su = CDbl(subNode.InnerText)
                    Case "LIMmU_Su"
                        LIMmU_Su = CDbl(subNode.InnerText)
                    Case "LIMmD_E"
                        LIMmD_E = CDbl(subNode.InnerText)
                    Case "LIMmU_E"
                        LIMmU_E = CDbl(subNode.InnerText)
                    Case "LIMmD_K"
                        LIMmD_K = CDbl(subNode.InnerText)
                    Case "LIMmU_K"
                        LIMmU_K = CDbl(subNode.InnerText)
                    Case "LIMmD_mE"
                        LIMmD_mE = CDbl(subNode.InnerText)
                    Case "LIMmU_mE"
                        LIMmU_mE = CDbl(subNode.InnerText)
                    ' LIMmL_Rur is read alongside the D and U entries for Rur. It is the only
                    ' L-suffixed limit matched in this list.
                    Case "LIMmL_Rur"
                        LIMmL_Rur = CDbl(subNode.InnerText)
                    Case "LIMmD_Rur"
                        LIMmD_Rur = CDbl(subNode.InnerText)
                    Case "LIMmU_Rur"
                        LIMmU_Rur = CDbl(subNode.InnerText)

                    ' The VAR_ flags go through CBool like every other Boolean here. They are
                    ' stored separately from the numeric limits and deviations, so setting a flag
                    ' does not check that its numbers are present.
                    Case "VAR_FR"
                        VAR_FR = CBool(subNode.InnerText)
                    Case "VAR_C"
                        VAR_C = CBool(subNode.InnerText)
                    Case "VAR_Su"
                        VAR_Su = CBool(subNode.InnerText)
                    Case "VAR_E"
                        VAR_E = CBool(subNode.InnerText)
                    Case "VAR_K"
                        VAR_K = CBool(subNode.InnerText)
                    Case "VAR_mE"
                        VAR_mE = CBool(subNode.InnerText)
                    Case "VAR_Rur"
                        VAR_Rur = CBool(subNode.InnerText)

                    ' Use_Percentages is read only as a flag. This method does not rescale any of
                    ' the limit or deviation values according to it.
                    Case "Use_Percentages"
                        Use_Percentages = CBool(subNode.InnerText)

                    Case "Bond"
                        Bond = CDbl(subNode.InnerText)

                    Case "UseParatieResistance"
                        UseParatieResistance = CBool(subNode.InnerText)

                    Case "N60"
                        N60 = CDbl(subNode.InnerText)

                    Case "D50"
                        D50 = CDbl(subNode.InnerText)

                    Case "DR"
                        DR = CDbl(subNode.InnerText)

                    Case "SVeff"
                        SVeff = CDbl(subNode.InnerText)

                    Case "SVtot"
                        SVtot = CDbl(subNode.InnerText)

                    Case "PIindex"
                        PIindex = CDbl(subNode.InnerText)
                    Case "FRcv"
                        FRcv = CDbl(subNode.InnerText)

                    Case "FRpeak"
                        FRpeak = CDbl(subNode.InnerText)


                    ' OCR and nOCR are separate elements and separate members, and each is
                    ' assigned only from its own tag.
                    Case "OCR"
                        OCR = CDbl(subNode.InnerText)

                    Case "nHammer"
                        nHammer = CDbl(subNode.InnerText)

                    Case "PL"
                        PL = CDbl(subNode.InnerText)

                    Case "Ks_Nails"
                        Ks_Nails = CDbl(subNode.InnerText)

                    Case "BondNails"
                        BondNails = CDbl(subNode.InnerText)

                    Case "D10"
                        D10 = CDbl(subNode.InnerText)

                    Case "D30"
                        D30 = CDbl(subNode.InnerText)

                    Case "D60"
                        D60 = CDbl(subNode.InnerText)


                    Case "Cu"
                        Cu = CDbl(subNode.InnerText)

                    Case "Ccc"
                        Ccc = CDbl(subNode.InnerText)

                    Case "eVoid"
                        eVoid = CDbl(subNode.InnerText)


                    Case "gSolids"
                        gSolids = CDbl(subNode.InnerText)

                    Case "LLlimit"
                        LLlimit = CDbl(subNode.InnerText)

                    Case "PLlimit"
                        PLlimit = CDbl(subNode.InnerText)


                    Case "BondConcreteWalls"
                        BondConcreteWalls = CDbl(subNode.InnerText)


                    Case "pPRES_DRY"
                        pPRES_DRY = CDbl(subNode.InnerText)

                    Case "pPRES_WET"
                        pPRES_WET = CDbl(subNode.InnerText)


                    Case "UseClaySVEslope"
                        UseClaySVEslope = CBool(subNode.InnerText)

                    Case "SuStart"
                        SuStart = CDbl(subNode.InnerText)

                    Case "fClaySVEslope"
                        fClaySVEslope = CDbl(subNode.InnerText)

                    Case "RFhs"
                        RFhs = CDbl(subNode.InnerText)

                    Case "Go"
                        Go = CDbl(subNode.InnerText)

                    Case "g70"
                        g70 = CDbl(subNode.InnerText)

                    Case "PYmodel"
                        ' PYmodel, like the other selector integers here (Model, FEMmodel,
                        ' SpringType and similar), is stored as the raw parsed number with no
                        ' range check. Any integer text is accepted.
                        PYmodel = CInt(subNode.InnerText)

                    Case "PercentFines"
                        PercentFines = CDbl(subNode.InnerText)

                    Case "WellGradedPercent"
                        WellGradedPercent = CDbl(subNode.InnerText)

                    Case "RatioErock_Side"
                        RatioErock_Side = CDbl(subNode.InnerText)

                    Case "RockQu"
                        RockQu = CDbl(subNode.InnerText)

                    Case "RQD"
                        RQD = CDbl(subNode.InnerText)

                    Case "Rock_JointsOpen"
                        Rock_JointsOpen = CBool(subNode.InnerText)

                    Case "UseStrainSoftening"
                        UseStrainSoftening = CBool(subNode.InnerText)

                    Case "RatioResidualReduce"
                        RatioResidualReduce = CDbl(subNode.InnerText)


                    Case "ePeak"
                        ePeak = CDbl(subNode.InnerText)

                    Case "eResidual"
                        eResidual = CDbl(subNode.InnerText)

                    Case "qBearingULT"
                        qBearingULT = CDbl(subNode.InnerText)

                    Case "eRF"
                        eRF = CDbl(subNode.InnerText)
                    Case "rF"
                        rF = CDbl(subNode.InnerText)

                    Case "Krm"
                        Krm = CDbl(subNode.InnerText)


                    Case "SandCharacter"
                        ' SandCharacter, KnownSoilType and RockStrengthModel are all read as raw
                        ' integers. Their allowed values are not enforced at load time.
                        SandCharacter = CInt(subNode.InnerText)

                    Case "KnownSoilType"
                        KnownSoilType = CInt(subNode.InnerText)

                    Case "RockStrengthModel"
                        RockStrengthModel = CInt(subNode.InnerText)

                    Case "GSI"
                        GSI = CDbl(subNode.InnerText)

                    Case "mi"
                        mi = CDbl(subNode.InnerText)

                    Case "Dhb"
                        Dhb = CDbl(subNode.InnerText)

                    Case "sci"
                        sci = CDbl(subNode.InnerText)

                    Case "m_hb"
                        ' The element name is lowercase "m_hb" but the member is written m_HB.
                        ' Only the string in the Case must match the file; the member spelling
                        ' does not matter. The same applies to s_hb on the next pair.
                        m_HB = CDbl(subNode.InnerText)

                    Case "s_hb"
                        s_HB = CDbl(subNode.InnerText)


                    Case "RockQuality"
                        RockQuality = CInt(subNode.InnerText)

                    Case "RockType"
                        RockType = CInt(subNode.InnerText)
                    Case "RockJoint_Thickness"
                        RockJoint_Thickness = CDbl(subNode.InnerText)
                    Case "RockJoint_Spacing"
                        RockJoint_Spacing = CDbl(subNode.InnerText)
                    Case "PercentGravel"
                        PercentGravel = CDbl(subNode.InnerText)
                    Case "RockExactType"
                        RockExactType = CInt(subNode.InnerText)

                    Case "REC"
                        REC = CDbl(subNode.InnerText)

                    Case "MC"
                        MC = CDbl(subNode.InnerText)

                    Case "AnisotropyModel"
                        AnisotropyModel = CInt(subNode.InnerText)

                    Case "AnisotropyRatio"
                        AnisotropyRatio = CDbl(subNode.InnerText)

                    Case "AnisotropyAngle"
                        AnisotropyAngle = CDbl(subNode.InnerText)
                    Case "AnisotropyLayers"
                        ' For this element only, the child nodes are passed on rather than the
                        ' inner text. StrengthAnisotropyLayer.REadXMLlist receives them together
                        ' with the AnistropyLayers member, so the layer list is built by that
                        ' shared routine instead of inline.
                        StrengthAnisotropyLayer.REadXMLlist(subNode.ChildNodes, AnistropyLayers)
                    Case "ASTMcode"
                        ' ASTMcode is parsed with CInt. A non-integer value is rounded as
                        ' described above rather than rejected.
                        ASTMcode = CInt(subNode.InnerText)

                    ' DistributionTypeGlobal and the per-parameter DistributionType_ values are
                    ' all stored independently. Reading one does not overwrite or derive any of
                    ' the others.
                    Case "DistributionTypeGlobal"
                        DistributionTypeGlobal = CInt(subNode.InnerText)

                    Case "DistributionType_FR"
                        DistributionType_FR = CInt(subNode.InnerText)

                    Case "DistributionType_C"
                        DistributionType_C = CInt(subNode.InnerText)

                    Case "DistributionType_Su"
                        DistributionType_Su = CInt(subNode.InnerText)

                    Case "DistributionType_E"
                        DistributionType_E = CInt(subNode.InnerText)

                    Case "DistributionType_K"
                        DistributionType_K = CInt(subNode.InnerText)

                    Case "DistributionType_Kx"
                        DistributionType_Kx = CInt(subNode.InnerText)

                    Case "DistributionType_Kz"
                        DistributionType_Kz = CInt(subNode.InnerText)

                    ' The Kx and Kz flags, limits and deviations form their own group alongside
                    ' the older K entries. A file may contain either group or both, and each
                    ' element fills only its own member.
                    Case "VAR_Kx"
                        VAR_Kx = CBool(subNode.InnerText)

                    Case "VAR_Kz"
                        VAR_Kz = CBool(subNode.InnerText)

                    Case "LIMmD_Kx"
                        LIMmD_Kx = CDbl(subNode.InnerText)

                    Case "LIMmU_Kx"
                        LIMmU_Kx = CDbl(subNode.InnerText)

                    Case "LIMmD_Kz"
                        LIMmD_Kz = CDbl(subNode.InnerText)

                    Case "LIMmU_Kz"
                        LIMmU_Kz = CDbl(subNode.InnerText)

                    Case "STD_Kx"
                        STD_Kx = CDbl(subNode.InnerText)

                    Case "STD_Kz"
                        STD_Kz = CDbl(subNode.InnerText)
                    Case "TailingParameters"
                        ' A fresh TailingsParameters object is created every time this element
                        ' appears, so earlier tailing values are replaced, not merged. Fields
                        ' absent from the nested XML keep whatever the new instance starts with.
                        TailingValues = New TailingsParameters
                        ' Only the element's children are passed down. The nested reader sees the
                        ' inner fields and never this wrapper element.
                        TailingValues.ReadFromXML(subNode.ChildNodes)
                    Case "HasUnsatParameters"
                        ' This flag is read independently of the UnsatParameters element. The flag
                        ' can be False while UnsatValues is still filled, or True when no nested
                        ' element exists.
                        HasUnsatParameters = CBool(subNode.InnerText)
                    Case "UnsatParameters"
                        ' As with the tailings group, each occurrence builds a new UnsatParameters
                        ' object. A second UnsatParameters element therefore discards the first.
                        UnsatValues = New UnsatParameters
                        UnsatValues.ReadFromXML(subNode.ChildNodes)
                End Select
            Next
            ' This runs after the loop, so it covers both a file that stores vur as 0 and a file
            ' that never mentions vur while the member is still 0. In both cases the result is
            ' 0.2. Only an exact zero is replaced, so a stored value of 0.15 or a negative number
            ' is kept.
            If vur = 0 Then vur = 0.2
            ' This is called once per load, after every member assignment and after the vur
            ' default. It therefore sees the object with all file values, including DatabaseID and
            ' ProjectID, already in place.
            SetNextDBIDNegative()
        End Sub
    End Class
#End Region
End Module
End Namespace
