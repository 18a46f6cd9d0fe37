' Saves and loads cost settings for tiebacks, walls, struts, slabs and wales as XML. Each writer
' opens one element named by the caller and gives it an ID attribute. It then writes one child
' element per field, using WriteDoubleArrayToXM for array fields. Each reader walks the children
' of a node, matches them by local name and assigns their inner text to the matching field, so
' element order does not matter and unknown tags are skipped. Fields with no matching element keep
' the value they had before the call, except the wall multiplier, which is first reset to 1.4. A
' value survives a round trip only if the write tag and the read tag are spelled the same.
Imports DEEPEX2014.StringFunctions
Imports DEEPEX2014.SnapTypes


Imports System.Xml
Imports DEEPEX2014.LibraryOptions
Namespace DEEPEX2014
    Partial Public Module MOD_COST

        ''' <summary>
        ''' Fills C from the children of wn. ByRef lets the changes reach the caller's variable even
        ''' if TiebackCost is a structure. Inner text is assigned directly, so Visual Basic's
        ''' implicit conversion turns it into each field's type, and it throws when the text does
        ''' not fit a numeric field.
        ''' </summary>
        Public Sub ReadtiebackCostXML(ByRef wn As XmlNode, ByRef C As TiebackCost)
            ' For Each over an XmlNode enumerates its child nodes, so attributes such as ID are
            ' never visited.
            For Each w As XmlNode In wn
                Dim n = w.LocalName
                Select Case n
                    Case "S_Type" : C.S_Type = w.InnerText
                    Case "Use_M_Obstruct" : C.Use_M_Obstruct = w.InnerText
                    Case "M_Obstruct" : C.M_Obstruct = w.InnerText
                    ' Array fields go to ReadDoubleArrayFromXML, which receives the whole element
                    ' rather than its text.
                    Case "SC" : Call ReadDoubleArrayFromXML(w, C.SC)
                    Case "R_Type" : C.R_Type = w.InnerText
                    Case "RC" : Call ReadDoubleArrayFromXML(w, C.RC)

                    Case "Use_Header" : C.Use_Header = w.InnerText
                    Case "Header" : C.Header = w.InnerText
                    ' The tieback tag is UseSizeFactors with no underscore, while the wall reader
                    ' and writer use Use_SizeFactors, so the two must not be swapped.
                    Case "UseSizeFactors" : C.UseSizeFactors = w.InnerText

                    Case "f" : C.f = w.InnerText
                    Case "m" : C.m = w.InnerText

                    Case "ST_D" : C.ST_D = w.InnerText
                    Case "Strand_MAT" : Call ReadDoubleArrayFromXML(w, C.Strand_MAT)
                    Case "grout_MAT" : C.grout_MAT = w.InnerText
                    Case "grout_INST" : C.grout_INST = w.InnerText
                    Case "grout_Over" : C.grout_Over = w.InnerText

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes one WallCost as an element named GENNAME that carries the caller's ID. The
        ''' children follow a fixed order, but ReadWallCostToXML matches by name, so reordering
        ''' these lines does not change what is read back.
        ''' </summary>
        Public Sub WriteWallCostToXML(ByRef w As XmlWriter, ByRef C As WallCost, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' WriteElementString takes a string value, so any non-string field is turned into text
            ' by implicit conversion before it is written.
            w.WriteElementString("SP_Type", C.SP_Type)
            Call WriteDoubleArrayToXM(w, "SP_INST", C.SP_INST, "SP")
            w.WriteElementString("SP_Lagging_I", C.SP_Lagging_I)
            w.WriteElementString("SP_Lagging_M", C.SP_Lagging_M)

            w.WriteElementString("SP_ST_D", C.SP_ST_D)

            w.WriteElementString("SCP_Type", C.SCP_Type)
            Call WriteDoubleArrayToXM(w, "SCP_INST", C.SCP_INST, "SCP")
            w.WriteElementString("SCP_ST_D", C.SCP_ST_D)


            w.WriteElementString("SHP_Type", C.SHP_Type)
            Call WriteDoubleArrayToXM(w, "SHP_INST", C.SHP_INST, "SHP")
            Call WriteDoubleArrayToXM(w, "SHP_MAT", C.SHP_MAT, "SHP_MAT")
            w.WriteElementString("SHP_ST_D", C.SHP_ST_D)


            w.WriteElementString("SW_Trench_SOIL", C.SW_Trench_SOIL)
            w.WriteElementString("SW_Trench_ROCK", C.SW_Trench_ROCK)

            w.WriteElementString("SW_Tremie_MAT", C.SW_Tremie_MAT)
            w.WriteElementString("SW_Tremie_INST", C.SW_Tremie_INST)
            w.WriteElementString("SW_ST_D", C.SW_ST_D)

            w.WriteElementString("SW_Over", C.SW_Over)
            w.WriteElementString("SW_M_R", C.SW_M_R)

            w.WriteElementString("Use_M_Obstruct", C.Use_M_Obstruct)
            w.WriteElementString("M_Obstruct", C.M_Obstruct)

            w.WriteElementString("f", C.f)
            w.WriteElementString("m", C.m)

            w.WriteElementString("Use_SizeFactors", C.Use_SizeFactors)
            w.WriteElementString("DoNotAllowLessThan1", C.DoNotAllowLessThan1)
            w.WriteElementString("SW_RebarMatMultiplier", C.SW_RebarMatMultiplier)
            ' Closes the GENNAME element. Without this call, whatever the caller writes next would
            ' nest inside this element.
            w.WriteEndElement()
        End Sub

        Public Sub ReadWallCostToXML(ByRef wn As XmlNode, ByRef C As WallCost)
            ' Sets the default before the loop. A node without an SW_RebarMatMultiplier child
            ' therefore leaves 1.4 rather than a stale or zero value.
            C.SW_RebarMatMultiplier = 1.4
            For Each w As XmlNode In wn
                Dim n = w.LocalName
                Select Case n

                    Case "SP_Type" : C.SP_Type = w.InnerText
                    Case "SP_INST" : Call ReadDoubleArrayFromXML(w, C.SP_INST)
                    Case "SP_Lagging_I" : C.SP_Lagging_I = w.InnerText
                    Case "SP_Lagging_M" : C.SP_Lagging_M = w.InnerText
                    Case "SP_ST_D" : C.SP_ST_D = w.InnerText

                    Case "SCP_Type" : C.SCP_Type = w.InnerText
                    Case "SCP_INST" : Call ReadDoubleArrayFromXML(w, C.SCP_INST)
                    Case "SCP_ST_D" : C.SCP_ST_D = w.InnerText

                    Case "SHP_Type" : C.SHP_Type = w.InnerText
                    Case "SHP_INST" : Call ReadDoubleArrayFromXML(w, C.SHP_INST)
                    Case "SHP_MAT" : Call ReadDoubleArrayFromXML(w, C.SHP_MAT)
                    Case "SHP_ST_D" : C.SHP_ST_D = w.InnerText

                    Case "SW_Trench_SOIL" : C.SW_Trench_SOIL = w.InnerText
                    Case "SW_Trench_ROCK" : C.SW_Trench_ROCK = w.InnerText
                    Case "SW_Tremie_MAT" : C.SW_Tremie_MAT = w.InnerText
                    Case "SW_Tremie_INST" : C.SW_Tremie_INST = w.InnerText
                    Case "SW_ST_D" : C.SW_ST_D = w.InnerText
                    Case "SW_Over" : C.SW_Over = w.InnerText
                    Case "SW_M_R" : C.SW_M_R = w.InnerText


                    Case "Use_M_Obstruct" : C.Use_M_Obstruct = w.InnerText
                    Case "M_Obstruct" : C.M_Obstruct = w.InnerText

                    Case "f" : C.f = w.InnerText
                    Case "m" : C.m = w.InnerText

                    Case "Use_SizeFactors" : C.Use_SizeFactors = w.InnerText
                    Case "DoNotAllowLessThan1" : C.DoNotAllowLessThan1 = w.InnerText
                    ' Replaces the default only when the tag exists. For example, text 1.2 gives
                    ' 1.2, while a file that lacks the tag keeps 1.4.
                    Case "SW_RebarMatMultiplier" : C.SW_RebarMatMultiplier = w.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Unlike the wall writer, the ID is fixed to opts, so every strut element written here
        ''' carries the same ID.
        ''' </summary>
        Public Sub WriteStrutCostToXML(ByRef w As XmlWriter, ByRef C As StrutCost, ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "opts")
            w.WriteElementString("Steel_C_36", C.Steel_C_36)
            w.WriteElementString("Steel_C_50", C.Steel_C_50)
            w.WriteElementString("INST", C.INST)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads back the three tags that WriteStrutCostToXML writes. The opts attribute is neither
        ''' read nor checked, because only child nodes are walked.
        ''' </summary>
        Public Sub ReadStrutCostToXML(ByRef wn As XmlNode, ByRef C As StrutCost)
            For Each w As XmlNode In wn
                Dim n = w.LocalName
                Select Case n

                    Case "Steel_C_36" : C.Steel_C_36 = w.InnerText
                    Case "Steel_C_50" : C.Steel_C_50 = w.InnerText


                    Case "INST" : C.INST = w.InnerText

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes eight scalar slab fields under GENNAME with the fixed ID opts.
        ''' ReadSlabCostFromXML reads the same tag names back.
        ''' </summary>
        Public Sub WriteSlabCostToXML(ByRef w As XmlWriter, ByRef C As SlabCost, ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "opts")
            w.WriteElementString("R_MAT", C.R_MAT)
            w.WriteElementString("C_MAT", C.C_MAT)
            w.WriteElementString("Mties", C.Mties)
            w.WriteElementString("R_INST", C.R_INST)
            w.WriteElementString("C_INST", C.C_INST)
            w.WriteElementString("Mtop", C.Mtop)
            w.WriteElementString("Conventional", C.Conventional)
            w.WriteElementString("SW_M", C.SW_M)
            w.WriteEndElement()
        End Sub
        Public Sub ReadSlabCostFromXML(ByRef wn As XmlNode, ByRef C As SlabCost)
            ' Enumerating wn.ChildNodes walks the same nodes as enumerating wn directly in the
            ' other readers.
            For Each w As XmlNode In wn.ChildNodes
                Dim n = w.LocalName
                Select Case n
                    Case "R_MAT" : C.R_MAT = w.InnerText
                    Case "C_MAT" : C.C_MAT = w.InnerText
                    Case "Mties" : C.Mties = w.InnerText
                    Case "R_INST" : C.R_INST = w.InnerText
                    Case "C_INST" : C.C_INST = w.InnerText
                    Case "Mtop" : C.Mtop = w.InnerText
                    Case "Conventional" : C.Conventional = w.InnerText
                    Case "SW_M" : C.SW_M = w.InnerText

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes the wale settings under GENNAME with the fixed ID opts, one element per field, in
        ''' the same way as the strut and slab writers.
        ''' </summary>
        Public Sub WriteWaleCostToXML(ByRef w As XmlWriter, ByRef C As WaleCost, ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "opts")
            w.WriteElementString("Include", C.Include)
            w.WriteElementString("Cost_MAT_36", C.Cost_MAT_36)
            w.WriteElementString("Cost_MAT_50", C.Cost_MAT_50)
            w.WriteElementString("INST", C.INST)
            w.WriteElementString("Use_Assume_Weight", C.Use_Assume_Weight)
            ' W_User is written whatever Use_Assume_Weight holds, so both values are stored
            ' together.
            w.WriteElementString("W_User", C.W_User)
            w.WriteEndElement()
        End Sub

    End Module
End Namespace
