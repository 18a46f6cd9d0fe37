' Loads one CPT log sample from a delimited text record and writes it back out as an XML element.
' FromString reads fields in a fixed order through a shared cursor, and a version number decides
' whether a second and third group of values follow. WriteToXML then emits every field under its
' own element name, in an order different from the read order, including the fields that older
' records never fill in.
Imports System.Math
Imports DEEPEX2014.MOD_VB6ToVbNet
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Partial Module MOD_ImportCPT

    Partial Class CPTlogPoint

        ''' <summary>
        ''' Fills this sample from e1 starting at position nST, taking each field up to the
        ''' delimiter D; it relies on GetTextToCharNew moving nST past each field, because every
        ''' call gets the same string and cursor by reference. The read order below is the file
        ''' format, so moving or inserting a line shifts every later field.
        ''' </summary>
        Public Sub FromString(ByRef e1 As String, ByRef nST As Integer, ByRef D As String,
                              ByRef MyVER As Double)

            ' EndDepth comes before StartDepth in the record, so they must not be put into depth
            ' order here.
            EndDepth = CDbl(GetTextToCharNew(e1, nST, D))
            Color = CInt(GetTextToCharNew(e1, nST, D))

            MeanDr = CDbl(GetTextToCharNew(e1, nST, D))
            MeanEs = CDbl(GetTextToCharNew(e1, nST, D))
            MeanFriction = CDbl(GetTextToCharNew(e1, nST, D))
            MeanG0 = CDbl(GetTextToCharNew(e1, nST, D))
            MeanGamma = CDbl(GetTextToCharNew(e1, nST, D))
            MeanIc = CDbl(GetTextToCharNew(e1, nST, D))
            MeanKsbt = CDbl(GetTextToCharNew(e1, nST, D))
            MeanM = CDbl(GetTextToCharNew(e1, nST, D))
            MeanN60 = CDbl(GetTextToCharNew(e1, nST, D))
            MeanOCR = CDbl(GetTextToCharNew(e1, nST, D))
            MeanPhi = CDbl(GetTextToCharNew(e1, nST, D))
            MeanQt = CDbl(GetTextToCharNew(e1, nST, D))
            MeanSu = CDbl(GetTextToCharNew(e1, nST, D))
            MeanSuRatio = CDbl(GetTextToCharNew(e1, nST, D))
            SBTn = CInt(GetTextToCharNew(e1, nST, D))
            ' SBTnDescription is kept as raw text; every other field in the first group goes
            ' through CDbl or CInt, which throws if the text is not a number.
            SBTnDescription = GetTextToCharNew(e1, nST, D)
            StartDepth = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevDr = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevEs = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevFriction = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevG0 = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevGamma = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevKsbt = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevM = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevN60 = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevOCR = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevPhi = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevQt = CDbl(GetTextToCharNew(e1, nST, D))
            StdDevSu = CDbl(GetTextToCharNew(e1, nST, D))
            ' The first group ends at a carriage return instead of D, so StdDevSuRatio is the last
            ' value on that line.
            StdDevSuRatio = CDbl(GetTextToCharNew(e1, nST, ControlChars.Cr))
            ' Only records at version 12.77 or later carry the extra groups: MyVER 12.8 reads them
            ' and 12.7 skips them. When skipped, Ko, SVt, Ustatic, SVeffect and the MyData values
            ' keep whatever they held before the call.
            If MyVER >= 12.77 Then
                Ko = CDbl(GetTextToCharNew(e1, nST, D))
                SVt = CDbl(GetTextToCharNew(e1, nST, D))
                Ustatic = CDbl(GetTextToCharNew(e1, nST, D))
                ' SVeffect closes the second line, so the MyData values that follow begin a third
                ' carriage-return-terminated group.
                SVeffect = CDbl(GetTextToCharNew(e1, nST, ControlChars.Cr))
                MyData.Bq = CDbl(GetTextToCharNew(e1, nST, D))
                MyData.D_u = CDbl(GetTextToCharNew(e1, nST, D))
                MyData.Fratio = CDbl(GetTextToCharNew(e1, nST, D))
                MyData.fs = CDbl(GetTextToCharNew(e1, nST, D))
                MyData.Ic = CDbl(GetTextToCharNew(e1, nST, D))
                MyData.qc = CDbl(GetTextToCharNew(e1, nST, D))
                MyData.qt = CDbl(GetTextToCharNew(e1, nST, D))
                MyData.Q_t = CDbl(GetTextToCharNew(e1, nST, D))
                MyData.Q_tn = CDbl(GetTextToCharNew(e1, nST, D))
                MyData.Rf = CDbl(GetTextToCharNew(e1, nST, D))
                MyData.St = CDbl(GetTextToCharNew(e1, nST, D))
                ' u2 is the last MyData value and ends the record, so nST is left at the start of
                ' whatever follows.
                MyData.u2 = CDbl(GetTextToCharNew(e1, nST, ControlChars.Cr))
            End If
        End Sub


        ''' <summary>
        ''' Writes one CPTlogSample element tagged with the given ID; the caller owns the writer and
        ''' must already have an open parent element or document for this element to go into.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef [ID] As String)
            x.WriteStartElement("CPTlogSample")
            x.WriteAttributeString("ID", [ID])
            ' The numeric fields are passed where a string is expected, so each is converted to
            ' text implicitly as it is written.
            x.WriteElementString("StartDepth", StartDepth)
            x.WriteElementString("EndDepth", EndDepth)
            x.WriteElementString("MeanQt", MeanQt)
            x.WriteElementString("StdDevQt", StdDevQt)
            x.WriteElementString("MeanFriction", MeanFriction)
            x.WriteElementString("StdDevFriction", StdDevFriction)
            x.WriteElementString("MeanIc", MeanIc)
            x.WriteElementString("SBTn", SBTn)
            x.WriteElementString("SBTnDescription", SBTnDescription)
            x.WriteElementString("MeanKsbt", MeanKsbt)
            x.WriteElementString("StdDevKsbt", StdDevKsbt)
            x.WriteElementString("MeanN60", MeanN60)
            x.WriteElementString("StdDevN60", StdDevN60)
            x.WriteElementString("MeanEs", MeanEs)
            x.WriteElementString("StdDevEs", StdDevEs)
            x.WriteElementString("MeanDr", MeanDr)
            x.WriteElementString("StdDevDr", StdDevDr)
            x.WriteElementString("MeanPhi", MeanPhi)
            x.WriteElementString("StdDevPhi", StdDevPhi)
            x.WriteElementString("MeanM", MeanM)
            x.WriteElementString("StdDevM", StdDevM)
            x.WriteElementString("MeanG0", MeanG0)
            x.WriteElementString("StdDevG0", StdDevG0)
            x.WriteElementString("MeanSu", MeanSu)
            x.WriteElementString("StdDevSu", StdDevSu)
            x.WriteElementString("MeanSuRatio", MeanSuRatio)
            x.WriteElementString("StdDevSuRatio", StdDevSuRatio)
            x.WriteElementString("MeanOCR", MeanOCR)
            x.WriteElementString("StdDevOCR", StdDevOCR)
            x.WriteElementString("MeanGamma", MeanGamma)
            x.WriteElementString("StdDevGamma", StdDevGamma)
            ' These fields are written even for records read below version 12.77, so they then
            ' carry values not taken from that record.
            x.WriteElementString("Ko", Ko)
            x.WriteElementString("SVt", SVt)
            x.WriteElementString("Ustatic", Ustatic)
            x.WriteElementString("SVeffect", SVeffect)
            ' The element names keep the MyData. prefix as written; any reader of this XML must
            ' match these exact names.
            x.WriteElementString("MyData.qc", MyData.qc)
            x.WriteElementString("MyData.fs", MyData.fs)
            x.WriteElementString("MyData.qt", MyData.qt)
            x.WriteElementString("MyData.u2", MyData.u2)
            x.WriteElementString("MyData.Rf", MyData.Rf)
            x.WriteElementString("MyData.Q_t", MyData.Q_t)
            x.WriteElementString("MyData.Q_tn", MyData.Q_tn)
            x.WriteElementString("MyData.D_u", MyData.D_u)
            x.WriteElementString("MyData.Bq", MyData.Bq)
            x.WriteElementString("MyData.Fratio", MyData.Fratio)
            x.WriteElementString("MyData.St", MyData.St)
            x.WriteElementString("MyData.Ic", MyData.Ic)
            ' Closes CPTlogSample, leaving the writer positioned in the caller's parent element.
            x.WriteEndElement()
        End Sub
    End Class

End Module
End Namespace
