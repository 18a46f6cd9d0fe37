' Reads, writes and serializes steel beam section data. HSS_Beam_FromDataBase looks up a
' hollow-section designation in a tab-separated text table and fills a SteelBeam, converting units
' to the caller's system while keeping the caller's Fy and E. SteelBeamToXML and SteelBeamFromXML
' work as a pair: the first stores each SteelBeam field as a child element, and the second reads
' the fields back by element name. BeamCheckToString and StringToBeamCheck do the same for
' Beam_Check as one delimited text line, and the reader returns the position where the next record
' starts.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_UnitConversions
Imports System.Math
Imports DEEPEX2014.MOD_SteelSectionBUILDERS
Imports DEEPEX2014.MOD_TextFiles
Namespace DEEPEX2014
Partial Module MOD_SteelBeams

#Region "FUNCTIONS"

    ''' <summary>
    ''' Returns True and replaces W only when a row matches DES and, unless MyStandard is 0, also
    ''' matches the standard code in column 1. Otherwise W is left as passed and the result is
    ''' False. MyUnits and the table's unit column are 1-based codes into UnitConvert.
    ''' </summary>
    Public Function HSS_Beam_FromDataBase(ByRef DES As String, ByRef W As SteelBeam, ByRef MyStandard As Integer, ByRef MyUnits As Integer) As Boolean
        Dim NewBeam As SteelBeam
        ' Any error, such as a missing file or a cell that cannot convert to a number under Option
        ' Strict Off, jumps to canceling so the file is still closed. The result is then False,
        ' because it is set True only after a full match.
        On Error GoTo canceling

        HSS_Beam_FromDataBase = False
        Dim SR As String, thisline As String
        ' The file functions address the open file by this number until FileClose releases it.
        Dim Section As Integer = 119
        SR = ParentDirectory & "TXTdata\HSS-SECTION-DATA-NEW.txt"
        FileOpen(Section, SR, OpenMode.Input)
        ' Starts at -1 so the first line read gets count 0. The lines with count 0 and 1 are never
        ' matched, and rows are compared from count 2 on.
        Dim count As Integer = -1


        While Not EOF(Section)
            thisline = LineInput(Section)
            count = count + 1
            If count = 0 Then
                Dim LocalDEs As String() = thisline.Split(vbTab)
            End If
            If count > 1 Then
                Dim LocalDEs As String() = thisline.Split(vbTab)
                If LocalDEs(0) IsNot Nothing Then
                    Dim ST As Integer = LocalDEs(1)
                    If LocalDEs(0) = DES Then
                        ' A MyStandard of 0 accepts a row of any standard code.
                        If MyStandard = 0 Or ST = MyStandard Then
                            NewBeam.Name = LocalDEs(0)
                            NewBeam.DES = LocalDEs(0)
                            NewBeam.Section = NewBeam.DES
                            NewBeam.Type = 2
                            Dim MyU As Integer = LocalDEs(2)
                            NewBeam.W = LocalDEs(3)
                            ' The weight column is scaled by this factor only for rows whose unit
                            ' code is 2, and this happens before the general unit conversion
                            ' below.
                            If MyU = 2 Then
                                NewBeam.W *= 0.00980665
                            End If
                            ' Column 4 supplies one wall thickness that is used for the flange,
                            ' web and plate thickness alike. Columns 5 and 6 are not read.
                            NewBeam.tf = LocalDEs(4)
                            NewBeam.tw = LocalDEs(4)
                            NewBeam.tP = LocalDEs(4)
                            NewBeam.A = LocalDEs(7)
                            NewBeam.Ixx = LocalDEs(8)
                            NewBeam.Sxx = LocalDEs(9)
                            NewBeam.rX = LocalDEs(10)
                            NewBeam.Zxx = LocalDEs(11)
                            NewBeam.Iyy = LocalDEs(12)
                            NewBeam.Syy = LocalDEs(13)
                            NewBeam.rY = LocalDEs(14)
                            NewBeam.Zyy = LocalDEs(15)
                            NewBeam.J = LocalDEs(16)
                            ' Derived from the torsion constant over the area: for J = 10 and A =
                            ' 2.5, rT = Sqrt(4) = 2.
                            NewBeam.rT = Sqrt(NewBeam.J / NewBeam.A)
                            ' Set to a fixed value rather than read from the table. Columns 17 and
                            ' 18 are not read either.
                            NewBeam.Cw = 100000
                            NewBeam.D = LocalDEs(19)
                            NewBeam.bf = LocalDEs(20)
                            Dim US As UnitConversion
                            ' Conversion runs only when the row's unit code differs from the
                            ' requested one. For example, a row with code 1 requested as code 2
                            ' converts from UnitConvert(0) to UnitConvert(1).
                            If MyUnits <> MyU Then
                                US = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(MyUnits - 1))
                                ModifyUnits_SteelBeam(NewBeam, US, True)
                            End If
                            ' Yield strength and modulus come from the beam passed in, so the
                            ' caller must set them before the lookup. They are assigned after the
                            ' unit conversion, so they are not converted.
                            NewBeam.Fy = W.Fy
                            NewBeam.E = W.E
                            W = NewBeam
                            HSS_Beam_FromDataBase = True
                            Exit While
                        End If
                    End If
                End If
            End If
        End While
canceling:
        FileClose(Section)
        Return HSS_Beam_FromDataBase
    End Function

    ''SAVE AND READ BEAMS ELEMENTS to XML FIle as tag GENNAME(optional SteelBeamSection)
    Public Sub SteelBeamToXML(ByRef x As Xml.XmlWriter, ByRef ID As String, ByRef S As SteelBeam, Optional ByRef GENNAME As String = "SteelBeamSection")
        x.WriteStartElement(GENNAME)
        x.WriteAttributeString("ID", ID)
        x.WriteElementString("DES", S.DES)
        x.WriteElementString("Name", S.Name)
        x.WriteElementString("Section", S.Section)
        x.WriteElementString("Type", S.Type)
        x.WriteElementString("IsCustom", S.IsCustom)
        x.WriteElementString("IsComposite", S.IsComposite)
        x.WriteElementString("WebIsCompact", S.WebIsCompact)
        x.WriteElementString("WebIsCompactB", S.WebIsCompactB)
        x.WriteElementString("FlangeIsCompact", S.FlangeIsCompact)
        x.WriteElementString("FlangeIsCompactB", S.FlangeIsCompactB)
        ' The color is stored as its ARGB integer so that Color.FromArgb in the reader restores it
        ' exactly.
        x.WriteElementString("MyColor", S.MyColor.ToArgb.ToString)
        x.WriteElementString("Rotation", S.Rotation)
        x.WriteElementString("IsFlat", S.IsFlat)
        x.WriteElementString("E", S.E)
        x.WriteElementString("Ixx", S.Ixx)
        x.WriteElementString("Iyy", S.Iyy)
        x.WriteElementString("Sxx", S.Sxx)
        x.WriteElementString("Syy", S.Syy)
        x.WriteElementString("A", S.A)
        x.WriteElementString("D", S.D)
        x.WriteElementString("tP", S.tP)
        x.WriteElementString("bf", S.bf)
        x.WriteElementString("tf", S.tf)
        x.WriteElementString("tw", S.tw)
        x.WriteElementString("T", S.T)
        x.WriteElementString("k", S.k)
        x.WriteElementString("Fy", S.Fy)
        x.WriteElementString("Fall", S.Fall)
        x.WriteElementString("Fmax", S.Fmax)
        x.WriteElementString("rX", S.rX)
        x.WriteElementString("rY", S.rY)
        x.WriteElementString("rT", S.rT)
        x.WriteElementString("J", S.J)
        x.WriteElementString("W", S.W)
        x.WriteElementString("Cw", S.Cw)
        x.WriteElementString("Zxx", S.Zxx)
        x.WriteElementString("Zyy", S.Zyy)
        x.WriteElementString("Standard", S.Standard)
        x.WriteElementString("IsWelded", S.IsWelded)
        x.WriteElementString("IsColdFormed", S.IsColdFormed)

        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Assigns fields by element name, so element order does not matter. Unknown elements are
    ''' ignored, and absent ones leave the existing field of S unchanged. Each text value is
    ''' converted implicitly to the field's type.
    ''' </summary>
    Public Sub SteelBeamFromXML(ByRef xL As Xml.XmlNode, ByRef ID As String, ByRef S As SteelBeam)
        For Each Par2 As Xml.XmlNode In xL.ChildNodes
            Select Case Par2.LocalName
                Case "DES"
                    S.DES = Par2.InnerText
                Case "Name"
                    S.Name = Par2.InnerText
                Case "Section"
                    S.Section = Par2.InnerText
                Case "Type"
                    S.Type = Par2.InnerText
                Case "IsCustom"
                    S.IsCustom = Par2.InnerText
                Case "IsComposite"
                    S.IsComposite = Par2.InnerText
                Case "WebIsCompact"
                    S.WebIsCompact = Par2.InnerText
                Case "WebIsCompactB"
                    S.WebIsCompactB = Par2.InnerText
                Case "FlangeIsCompact"
                    S.FlangeIsCompact = Par2.InnerText
                Case "FlangeIsCompactB"
                    S.FlangeIsCompactB = Par2.InnerText
                Case "MyColor"
                    Dim aint As Integer = Par2.InnerText
                    S.MyColor = Color.FromArgb(aint)
                Case "Rotation"
                    S.Rotation = Par2.InnerText
                Case "IsFlat"
                    S.IsFlat = Par2.InnerText
                Case "E"
                    S.E = Par2.InnerText
                Case "Ixx"
                    S.Ixx = Par2.InnerText
                Case "Iyy"
                    S.Iyy = Par2.InnerText
                Case "Sxx"
                    S.Sxx = Par2.InnerText
                Case "Syy"
                    S.Syy = Par2.InnerText
                Case "A"
                    S.A = Par2.InnerText
                Case "D"
                    S.D = Par2.InnerText
                Case "tP"
                    S.tP = Par2.InnerText
                Case "bf"
                    S.bf = Par2.InnerText
                Case "tf"
                    S.tf = Par2.InnerText
                Case "tw"
                    S.tw = Par2.InnerText
                Case "T"
                    S.T = Par2.InnerText
                Case "k"
                    S.k = Par2.InnerText
                Case "Fy"
                    S.Fy = Par2.InnerText
                Case "Fall"
                    S.Fall = Par2.InnerText
                Case "Fmax"
                    S.Fmax = Par2.InnerText
                Case "rX"
                    S.rX = Par2.InnerText
                Case "rY"
                    S.rY = Par2.InnerText
                Case "rT"
                    S.rT = Par2.InnerText
                Case "J"
                    S.J = Par2.InnerText
                Case "W"
                    S.W = Par2.InnerText
                Case "Cw"
                    S.Cw = Par2.InnerText

                Case "Zxx"
                    S.Zxx = Par2.InnerText
                Case "Zyy"
                    S.Zyy = Par2.InnerText
                Case "Standard"
                    S.Standard = Par2.InnerText
                Case "IsWelded"
                    S.IsWelded = Par2.InnerText
                Case "IsColdFormed"
                    S.IsColdFormed = Par2.InnerText
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Appends twelve fields separated by DIVS and ends the record with vbCrLf. StringToBeamCheck
    ''' reads the fields back in exactly this order.
    ''' </summary>
    Public Sub BeamCheckToString(ByRef e As String, ByRef B As Beam_Check, ByRef DIVS As String)
        e = e & B.AnA & DIVS & B.AnB & DIVS & B.UseAngleA & DIVS & B.Cb & DIVS & B.CmX & DIVS & B.CmY & DIVS & B.IncludeWeight & DIVS
        e = e & B.Kx & DIVS & B.Ky & DIVS & B.Lb & DIVS & B.Lx & DIVS & B.Ly & vbCrLf
    End Sub
    ''' <summary>
    ''' Reads one record written by BeamCheckToString, starting at index nST of e. It returns the
    ''' index just after the record's vbCrLf, so calls can be chained over consecutive records in
    ''' one string.
    ''' </summary>
    Public Function StringToBeamCheck(ByRef e As String, ByVal nST As Integer, ByRef B As Beam_Check, ByRef DIVS As String) As Integer
        Dim nm As Integer, MyLn As String
        nm = e.Length - 1
        Dim Current As Integer = nST

        B.AnA = GetTextToChar(e, Current, nm, DIVS, True)

        MyLn = B.AnA.ToString
        ' Advances by the length of the parsed value's ToString form plus one separator character.
        ' This means DIVS must be one character and each field's text must match that ToString
        ' form. Example: with DIVS "|" and the text "1.5|..." at nST 0, AnA reads 1.5 and Current
        ' becomes 4.
        Current = Current + MyLn.Length + 1

        B.AnB = GetTextToChar(e, Current, nm, DIVS, True)
        MyLn = B.AnB.ToString
        Current = Current + MyLn.Length + 1

        B.UseAngleA = GetTextToChar(e, Current, nm, DIVS, True)
        MyLn = B.UseAngleA.ToString
        Current = Current + MyLn.Length + 1

        B.Cb = GetTextToChar(e, Current, nm, DIVS, True)
        MyLn = B.Cb.ToString
        Current = Current + MyLn.Length + 1

        B.CmX = GetTextToChar(e, Current, nm, DIVS, True)
        MyLn = B.CmX.ToString
        Current = Current + MyLn.Length + 1

        B.CmY = GetTextToChar(e, Current, nm, DIVS, True)
        MyLn = B.CmY.ToString
        Current = Current + MyLn.Length + 1

        B.IncludeWeight = GetTextToChar(e, Current, nm, DIVS, True)
        MyLn = B.IncludeWeight.ToString
        Current = Current + MyLn.Length + 1

        B.Kx = GetTextToChar(e, Current, nm, DIVS, True)
        MyLn = B.Kx.ToString
        Current = Current + MyLn.Length + 1

        B.Ky = GetTextToChar(e, Current, nm, DIVS, True)
        MyLn = B.Ky.ToString
        Current = Current + MyLn.Length + 1

        B.Lb = GetTextToChar(e, Current, nm, DIVS, True)
        MyLn = B.Lb.ToString
        Current = Current + MyLn.Length + 1

        B.Lx = GetTextToChar(e, Current, nm, DIVS, True)
        MyLn = B.Lx.ToString
        Current = Current + MyLn.Length + 1

        ' The last field is read up to the line break instead of up to DIVS.
        B.Ly = GetTextToChar(e, Current, nm, vbCrLf, True)
        MyLn = B.Ly.ToString
        ' Adding 2 skips both characters of vbCrLf, so the returned index is the start of the next
        ' record.
        Current = Current + MyLn.Length + 2

        StringToBeamCheck = Current
    End Function

#End Region
End Module
End Namespace
