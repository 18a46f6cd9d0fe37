' Looks up steel beam sections by designation in tab-separated text databases, converting units
' when needed, and handles beam-check records by copying, resetting and round-tripping them
' through a comma-separated line. It also writes beam sections to XML and gives closed-form
' section properties for rectangles and I-beams. BeamCheckToString and StringToBeamCheck must list
' the fields in the same order, since the reader advances purely by the written text's length.
Namespace DEEPEX2014
Partial Module MOD_SteelBeams

    ''' <summary>
    ''' Scans the file row by row and stops at the first row whose first column matches MyDES,
    ''' ignoring case. It returns True only on a match. Any exception while reading ends the scan
    ''' with False, even if some fields of MyBM were already filled.
    ''' </summary>
    Public Function GetSteelBeamFromDataBaseNew(ByVal MyDES As String, ByRef MyBM As SteelBeam, ByVal ReadMetricDB As Boolean, ByRef MyU As Integer, ByRef DoRound As Boolean) As Boolean
        Dim iFile As Integer
        Dim FLI As String
        Dim MyMo As Integer
        Dim t As String
        Dim I As Integer
        Dim MyGoodAnswer As Boolean = False
        FLI = ParentDirectory + "TXTdata\DATABASE_v3comb.txt"
        If ReadCanadianSteelMemberDatabase Then
            FLI = ParentDirectory + "TXTdata\Database_Steel_Canadian.txt"
        End If
        I = -1
        Try
            ' File number 1 is fixed, so it is closed first in case an earlier read left it open.
            iFile = 1
            FileClose(iFile)
            FileOpen(iFile, FLI, OpenMode.Input)
            Do While (Not EOF(iFile))
                I = I + 1
                t = LineInput(iFile)
                ' The first two lines (I = 0 and 1) are headers and are skipped.
                If I >= 2 Then
                    Dim sst As String
                    Dim pstring As String()
                    sst = "."
                    Smart_DecimalStringReplace(t, sst)
                    pstring = t.Split(vbTab)
                    'THIS IS WHERE YOU READ PARAMETERS.
                    If pstring.GetUpperBound(0) > 4 Then
                        If pstring(0).ToUpper = MyDES.ToUpper Then
                            MyBM.DES = MyDES
                            MyBM.Section = MyDES
                            MyBM.W = pstring(1)
                            MyBM.Standard = pstring(2)
                            ' Column 3 holds the row's unit code, which is compared with MyU after
                            ' the file is closed.
                            MyMo = pstring(3)
                            MyBM.Type = 0
                            ' Sections coded "C" or "U" get Type 3, and every other code gets 0.
                            If pstring(4) = "C" Then MyBM.Type = 3
                            If pstring(4) = "U" Then MyBM.Type = 3
                            MyBM.A = pstring(5)
                            MyBM.D = pstring(6)
                            MyBM.bf = pstring(7)
                            MyBM.tw = pstring(8)
                            MyBM.tf = pstring(9)
                            MyBM.k = pstring(10)
                            ' T is the depth less both k distances, so D = 12 and k = 1 give T =
                            ' 10.
                            MyBM.T = MyBM.D - 2 * MyBM.k
                            MyBM.Ixx = pstring(11)
                            MyBM.Zxx = pstring(12)
                            MyBM.Sxx = pstring(13)
                            MyBM.rX = pstring(14)
                            MyBM.Iyy = pstring(15)
                            MyBM.Zyy = pstring(16)
                            MyBM.Syy = pstring(17)
                            MyBM.rY = pstring(18)
                            MyBM.rT = System.Math.Round(rT_Beam(MyBM.Iyy, MyBM.A, MyBM.tw, MyBM.D - 2 * MyBM.k, MyBM.D, MyBM.k), 2)
                            MyBM.J = pstring(19)
                            MyBM.Cw = pstring(20)

                            MyGoodAnswer = True
                            ' Leaves the loop at once, so later duplicate designations are never
                            ' read.
                            GoTo 1
                        End If
                    End If
                End If
            Loop
1:
        Catch ex As Exception
        End Try
        Try
            FileClose(iFile)
        Catch ex As Exception
        End Try
        If MyGoodAnswer Then
            ' Converts only when the target units differ from the file's. The codes are 1-based,
            ' hence the -1 when indexing UnitConvert.
            If Not MyU = MyMo Then
                Dim UF As UnitConversion = DetermineUnitConvertor(UnitConvert(MyMo - 1), UnitConvert(MyU - 1))
                ModifyUnits_SteelBeam(MyBM, UF, DoRound)
            End If
        End If
        GetSteelBeamFromDataBaseNew = MyGoodAnswer
    End Function

    Public Function GetSteelBeamDuctileDatabaseFile(ByVal MyDES As String, ByRef MyBM As SteelBeam, ByRef MyI As ProjectInformation) As Boolean
        Dim FLI As String = ParentDirectory + "TXTdata\DuctilePiles\DIP_PILES.txt"
    End Function
    ''' <summary>
    ''' The inputs (lengths, Cb, Cm, K factors and steel code) are copied only when CopyOnlyResults
    ''' is False. The results are always copied. AnA, AnB, UseAngleA and IncludeWeight are copied in
    ''' neither case.
    ''' </summary>
    Public Sub CopyBeamCheck(ByRef B1 As Beam_Check, ByRef B2 As Beam_Check, ByRef CopyOnlyResults As Boolean)
        If Not CopyOnlyResults Then
            B2.Lx = B1.Lx
            B2.Ly = B1.Ly
            B2.Lb = B1.Lb
            B2.Ltotal = B1.Ltotal
            B2.Cb = B1.Cb
            B2.CmX = B1.CmX
            B2.CmY = B1.CmY
            B2.Kx = B1.Kx
            B2.Ky = B1.Ky
            B2.SteelCode = B1.SteelCode
            B2.SteelIndex = B1.SteelIndex
        End If
        B2.StressCheck = B1.StressCheck
        B2.Fa = B1.Fa
        B2.Fbx = B1.Fbx
        B2.Fby = B1.Fby
        B2.Pa = B1.Pa
        B2.MaX = B1.MaX
        B2.MaY = B1.MaY
        B2.VcapXX = B1.VcapXX
        B2.VcapYY = B1.VcapYY
        B2.StressCheckV = B1.StressCheckV

    End Sub
    ''' <summary>
    ''' Flange-based warping constant tf·bf³·h²/24 with h = D − tf, the distance between flange
    ''' centroids. For tf = 1, bf = 10 and D = 21 this gives 1·1000·400/24 ≈ 16667.
    ''' </summary>
    Public Function Steel_Ibeam_Cw(ByRef B As SteelBeam) As Double
        Steel_Ibeam_Cw = B.tf * B.bf ^ 3 * (B.D - B.tf) ^ 2 / 24
    End Function
    ''' <summary>
    ''' Plastic modulus b·h²/4. For b = 2 and h = 6 it gives 18, against the elastic 12 from RectSxx
    ''' and the inertia 36 from RectIxx.
    ''' </summary>
    Public Function RectZxx(ByRef b As Double, ByRef h As Double) As Double
        RectZxx = (b * h ^ 2 / 4)
    End Function
    Public Function RectSxx(ByRef b As Double, ByRef h As Double) As Double
        RectSxx = b * h ^ 2 / 6
    End Function
    Public Function RectIxx(ByRef b As Double, ByRef h As Double) As Double
        RectIxx = (b * h ^ 3 / 12)
    End Function

    ''' <summary>
    ''' Restores the default inputs (K and Cm of 1, Cb of 0, weight included) and clears the
    ''' results. VcapXX, VcapYY and StressCheckV are left as they were.
    ''' </summary>
    Sub ResetBeamCheck(ByRef B As Beam_Check)
        B.AnA = 0
        B.AnB = 0
        B.IncludeWeight = True
        B.UseAngleA = False
        B.Lx = 0
        B.Ly = 0
        B.Lb = 0
        B.Cb = 0.0#
        B.CmX = 1.0#
        B.CmY = 1.0#
        B.Kx = 1.0#
        B.Ky = 1.0#
        ' -1 marks the check as not yet run.
        B.StressCheck = -1 'not analyzed yet.

        'results
        B.Fa = 0.0#
        B.Fbx = 0.0#
        B.Fby = 0.0#
        B.Pa = 0.0#      'Allowable compressive   Stress 
        B.MaX = 0.0#     'Allowable bending       Moment 
        B.MaY = 0.0#
    End Sub
    ''' <summary>
    ''' Appends twelve fields, eleven followed by commas and the last by vbCrLf. Booleans are
    ''' written as True or False text.
    ''' </summary>
    Sub BeamCheckToString(ByRef e As String, ByRef B As Beam_Check)
        e = e & B.AnA & "," & B.AnB & "," & B.UseAngleA & "," & B.Cb & "," & B.CmX & "," & B.CmY & "," & B.IncludeWeight & ","
        e = e & B.Kx & "," & B.Ky & "," & B.Lb & "," & B.Lx & "," & B.Ly & vbCrLf
    End Sub
    ''' <summary>
    ''' Reads the fields written by BeamCheckToString, starting at index nST, and returns the index
    ''' just past the line's vbCrLf, so callers can chain several records in one string.
    ''' </summary>
    Public Function StringToBeamCheck(ByRef e As String, ByVal nST As Integer, ByRef B As Beam_Check) As Integer
        Dim test As String
        Dim i As Integer
        i = e.Length - 1
        B.AnA = GetTextToChar(e, nST, i, ",", True)
        test = B.AnA.ToString
        ' Advances by the length of the parsed value's own ToString plus one for the comma. This
        ' stays aligned only while re-stringifying a value gives exactly the text that was
        ' written, as it does for text produced by BeamCheckToString.
        nST = nST + test.Length + 1
        B.AnB = GetTextToChar(e, nST, i, ",", True)
        test = B.AnB.ToString
        nST = nST + test.Length + 1
        B.UseAngleA = GetTextToChar(e, nST, i, ",", True)
        test = B.UseAngleA.ToString
        nST = nST + test.Length + 1
        B.Cb = GetTextToChar(e, nST, i, ",", True)
        test = B.Cb.ToString
        nST = nST + test.Length + 1
        B.CmX = GetTextToChar(e, nST, i, ",", True)
        test = B.CmX.ToString
        nST = nST + test.Length + 1
        B.CmY = GetTextToChar(e, nST, i, ",", True)
        test = B.CmY.ToString
        nST = nST + test.Length + 1
        B.IncludeWeight = GetTextToChar(e, nST, i, ",", True)
        test = B.IncludeWeight.ToString
        nST = nST + test.Length + 1
        B.Kx = GetTextToChar(e, nST, i, ",", True)
        test = B.Kx.ToString
        nST = nST + test.Length + 1
        B.Ky = GetTextToChar(e, nST, i, ",", True)
        test = B.Ky.ToString
        nST = nST + test.Length + 1
        B.Lb = GetTextToChar(e, nST, i, ",", True)
        test = B.Lb.ToString
        nST = nST + test.Length + 1
        B.Lx = GetTextToChar(e, nST, i, ",", True)
        test = B.Lx.ToString
        nST = nST + test.Length + 1
        B.Ly = GetTextToChar(e, nST, i, vbCrLf, True)
        test = B.Ly.ToString
        ' Adds 2 for the two-character vbCrLf terminator.
        nST = nST + test.Length + 2
        StringToBeamCheck = nST
    End Function
    ''' <summary>
    ''' Writes one element named GENNAME, with an id attribute and one child per property. Numeric
    ''' and Boolean properties become their string forms.
    ''' </summary>
    Public Sub WriteSteelBeamToXML(ByRef B As SteelBeam, ByRef x As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SteelBeamSection")
        x.WriteStartElement(GENNAME)
        x.WriteAttributeString("id", ID)
        x.WriteElementString("DES", B.DES)
        x.WriteElementString("Name", B.Name)
        x.WriteElementString("Section", B.Section)
        x.WriteElementString("Type", B.Type)
        x.WriteElementString("IsCustom", B.IsCustom)
        x.WriteElementString("IsComposite", B.IsComposite)
        x.WriteElementString("WebIsCompact", B.WebIsCompact)
        x.WriteElementString("WebIsCompactB", B.WebIsCompactB)
        x.WriteElementString("FlangeIsCompact", B.FlangeIsCompact)
        x.WriteElementString("FlangeIsCompactB", B.FlangeIsCompactB)
        ' The colour is stored as its ARGB integer.
        x.WriteElementString("MyColor", B.MyColor.ToArgb)
        x.WriteElementString("Rotation", B.Rotation)
        x.WriteElementString("IsFlat", B.IsFlat)
        x.WriteElementString("E", B.E)
        x.WriteElementString("Ixx", B.Ixx)
        x.WriteElementString("Iyy", B.Iyy)
        x.WriteElementString("Sxx", B.Sxx)
        x.WriteElementString("Syy", B.Syy)
        x.WriteElementString("A", B.A)
        x.WriteElementString("D", B.D)
        x.WriteElementString("tP", B.tP)
        x.WriteElementString("bf", B.bf)
        x.WriteElementString("tf", B.tf)
        x.WriteElementString("tw", B.tw)
        x.WriteElementString("T", B.T)
        x.WriteElementString("k", B.k)
        x.WriteElementString("Fy", B.Fy)
        x.WriteElementString("Fall", B.Fall)
        x.WriteElementString("Fmax", B.Fmax)
        x.WriteElementString("rX", B.rX)
        x.WriteElementString("rY", B.rY)
        x.WriteElementString("rT", B.rT)
        x.WriteElementString("J", B.J)
        x.WriteElementString("W", B.W)
        x.WriteElementString("Cw", B.Cw)
        x.WriteElementString("Zxx", B.Zxx)
        x.WriteElementString("Zyy", B.Zyy)
        x.WriteElementString("Standard", B.Standard)
        x.WriteElementString("IsWelded", B.IsWelded)
        x.WriteElementString("IsColdFormed", B.IsColdFormed)
        x.WriteEndElement()
    End Sub

End Module

End Namespace
