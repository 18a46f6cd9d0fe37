Namespace DEEPEX2014
''' <summary>
''' Vinyl (PVC) and composite sheet piles: the material's stiffness and strength limits, and the
''' catalogue of sections in TXTdata\VINYLSHEETPILES.TXT (tab separated, first line the headers
''' NAME, MANUFACTURER, A, W, b, h, Ixx, Sxx, E, Fy, Fcreep, Mallow, Mult, Vallow, Vult).
''' </summary>
Public Module MOD_VinylSheetPiles

    Public Class VinylSheetPile
        Public Name As String = ""
        Public E As Double
        Public Fy As Double
        ''' <summary>Long-term (creep) strength.</summary>
        Public Fcreep As Double
        ''' <summary>Allowable and ultimate moment and shear per unit length of wall.</summary>
        Public Mallow As Double
        Public Mult As Double
        Public Vallow As Double
        Public Vult As Double

        Public Function Clone() As VinylSheetPile
            Return CType(MemberwiseClone(), VinylSheetPile)
        End Function

        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean)
            E *= U.E
            Fy *= U.fc
            Fcreep *= U.fc
            Mallow *= U.M : Mult *= U.M
            Vallow *= U.F : Vult *= U.F
        End Sub

        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByVal Name As String)
            w.WriteStartElement(Name)
            w.WriteElementString("Name", Me.Name)
            w.WriteElementString("E", E)
            w.WriteElementString("Fy", Fy)
            w.WriteElementString("Fcreep", Fcreep)
            w.WriteElementString("Mallow", Mallow)
            w.WriteElementString("Mult", Mult)
            w.WriteElementString("Vallow", Vallow)
            w.WriteElementString("Vult", Vult)
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef xl As Xml.XmlNodeList)
            For Each x As Xml.XmlNode In xl
                Select Case x.LocalName
                    Case "Name" : Name = x.InnerText
                    Case "E" : E = CDbl(x.InnerText)
                    Case "Fy" : Fy = CDbl(x.InnerText)
                    Case "Fcreep" : Fcreep = CDbl(x.InnerText)
                    Case "Mallow" : Mallow = CDbl(x.InnerText)
                    Case "Mult" : Mult = CDbl(x.InnerText)
                    Case "Vallow" : Vallow = CDbl(x.InnerText)
                    Case "Vult" : Vult = CDbl(x.InnerText)
                End Select
            Next
        End Sub

        Private Shared Function DataBaseRows() As List(Of Dictionary(Of String, String))
            Dim rows As New List(Of Dictionary(Of String, String))
            Dim M As String = ParentDirectory & "TXTdata\VINYLSHEETPILES.TXT"
            If Not IO.File.Exists(M) Then Return rows
            Dim heads() As String = Nothing
            For Each s As String In IO.File.ReadAllLines(M)
                If s.Trim = "" Then Continue For
                Dim sln() As String = s.Split(vbTab)
                If heads Is Nothing Then
                    heads = sln
                Else
                    Dim r As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    For n As Integer = 0 To Math.Min(heads.GetUpperBound(0), sln.GetUpperBound(0))
                        r(heads(n).Trim) = sln(n).Trim
                    Next
                    rows.Add(r)
                End If
            Next
            Return rows
        End Function

        ''' <summary>Names of the sections in the catalogue, in file order.</summary>
        Public Shared Function ReadDataBaseList() As List(Of String)
            Dim L As New List(Of String)
            For Each r As Dictionary(Of String, String) In DataBaseRows()
                If r.ContainsKey("NAME") Then L.Add(r("NAME"))
            Next
            Return L
        End Function

        ''' <summary>
        ''' Copies the catalogue section named SectionName to the wall: sheet geometry, the wall
        ''' thickness and the vinyl material. Catalogue values are SI (m, kN, MPa) and are turned
        ''' into the project's units. False when no section has that name.
        ''' </summary>
        Public Shared Function PassMatchedSectionDataToWall(ByVal SectionName As String, ByRef MyW As Object, ByRef MyI As MODprojectInfo.ProjectInformation) As Boolean
            For Each r As Dictionary(Of String, String) In DataBaseRows()
                If Not r.ContainsKey("NAME") OrElse r("NAME") <> SectionName Then Continue For
                Dim ic As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
                Dim V = Function(k As String) As Double
                            Dim d As Double
                            If r.ContainsKey(k) AndAlso Double.TryParse(r(k), Globalization.NumberStyles.Float, ic, d) Then Return d
                            Return 0
                        End Function
                Dim sp As MOD_SheetPiles.SheetPile = MyW.Sheet
                sp.Designation = SectionName
                If r.ContainsKey("MANUFACTURER") Then sp.Manufacturer = r("MANUFACTURER")
                sp.A = V("A") : sp.W = V("W") : sp.b = V("b") : sp.h = V("h")
                sp.Ixx = V("Ixx") : sp.Sxx = V("Sxx")
                MyW.Sheet = sp
                MyW.W = sp.h
                Dim vs As New VinylSheetPile With {.Name = SectionName, .E = V("E"), .Fy = V("Fy"), .Fcreep = V("Fcreep"),
                    .Mallow = V("Mallow"), .Mult = V("Mult"), .Vallow = V("Vallow"), .Vult = V("Vult")}
                If MyI.UnitSystem <> 2 Then
                    vs.ModifyUnits(MOD_UnitConversions.DetermineUnitConvertor(UnitConvert(1), UnitConvert(MyI.UnitSystem - 1)), False)
                End If
                MyW.MyVinylSheet = vs
                Return True
            Next
            Return False
        End Function
    End Class

End Module
End Namespace
