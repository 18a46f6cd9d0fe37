' Holds one corrugated sheeting profile as public fields and moves it between project XML, the
' tab-separated catalogue and report tables. XML and catalogue reading both look fields up by name
' through reflection: the text fields and the bolt area are matched directly, and everything else
' goes through SetValue. Each catalogue call rereads the whole file and builds new objects.
' GetFromDB then converts the chosen profile out of unit system 2, so callers never share or alter
' catalogue data.
Namespace DEEPEX2014
''' <summary>
''' Corrugated steel sheeting (liner plates, corrugated sheets) used as a wall or a tunnel lining:
''' the profile's section properties per unit width, its bolting and its capacities, and the
''' catalogue of profiles in TXTdata\CORRUGATEDSHEETS.TXT (tab separated, first line the field
''' names of this class, values in unit system 2).
''' </summary>
Public Module MOD_CorrugatedSheeting

    Public Class CorrugatedSheeting
        Public Name As String = ""
        Public Manufacturer As String = ""
        Public Type As Integer
        Public MomentCalcType As Integer
        Public GAGE As String = ""
        ' geometry: pitch b, depth h, skin thickness, side/end flanges, length of one plate
        Public b As Double
        Public h As Double
        Public tSkin As Double
        Public SideFlangeH As Double
        Public EndFlangeH As Double
        Public L As Double
        ' section properties per unit width; PercentEffective of A carries axial load
        Public A As Double
        Public Ixx As Double
        Public Sxx As Double
        Public rx As Double
        Public xNA As Double
        Public PercentEffective As Double = 100
        ' material
        Public E As Double
        Public FySkin As Double
        Public Fu As Double
        ' bolting
        Public MyBolt As New MOD_Bolts.Bolt
        Public Sbolt As Double
        Public BoltDist As Double
        Public BoltOpenH As Double
        Public BoltOpenV As Double
        ' capacities given by the maker (allowable and ultimate)
        Public McapALL As Double
        Public McapULT As Double

        ''' <summary>
        ''' Each entry must name a public field of this class exactly, because GetValue finds it by
        ''' reflection; the order here is the order WriteToXML writes them.
        ''' </summary>
        Private Shared ReadOnly NumberFields() As String = {"Type", "MomentCalcType", "b", "h", "tSkin", "SideFlangeH", "EndFlangeH", "L", "A", "Ixx", "Sxx", "rx", "xNA",
            "PercentEffective", "E", "FySkin", "Fu", "Sbolt", "BoltDist", "BoltOpenH", "BoltOpenV", "McapALL", "McapULT"}

        Public Function Clone() As CorrugatedSheeting
            ' MemberwiseClone copies MyBolt's reference, so without this line the copy and the
            ' original would share and edit one bolt.
            Dim c As CorrugatedSheeting = CType(MemberwiseClone(), CorrugatedSheeting)
            If MyBolt IsNot Nothing Then c.MyBolt = MyBolt.Clone()
            Return c
        End Function

        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean)
            b *= U.D : h *= U.D : tSkin *= U.D : SideFlangeH *= U.D : EndFlangeH *= U.D
            L *= U.L
            ' Properties are per unit width, so one length power drops out: area becomes
            ' length²/length, scaled by U.D, and Ixx becomes length⁴/length, scaled by U.D³.
            A *= U.D : Ixx *= U.D ^ 3 : Sxx *= U.D ^ 2 : rx *= U.D : xNA *= U.D
            E *= U.E : FySkin *= U.fc : Fu *= U.fc
            Sbolt *= U.D : BoltDist *= U.D : BoltOpenH *= U.D : BoltOpenV *= U.D
            If MyBolt IsNot Nothing Then MyBolt.Ast *= U.A
            McapALL *= U.M : McapULT *= U.M
        End Sub

        Private Function GetValue(ByVal f As String) As Object
            Return GetType(CorrugatedSheeting).GetField(f).GetValue(Me)
        End Function
        Private Sub SetValue(ByVal f As String, ByVal text As String)
            Dim fi As Reflection.FieldInfo = GetType(CorrugatedSheeting).GetField(f)
            If fi Is Nothing Then Exit Sub
            ' Val reads only a period as the decimal sign, so "2,5" becomes "2.5" and gives 2.5;
            ' text with no leading number gives 0. ChangeType then fits the Double to the field's
            ' type, for example Integer for Type. Names that match no field are ignored.
            fi.SetValue(Me, Convert.ChangeType(Val(text.Replace(",", ".")), fi.FieldType))
        End Sub

        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByVal ID As String, ByVal Name As String)
            w.WriteStartElement(Name)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Me.Name)
            w.WriteElementString("Manufacturer", Manufacturer)
            w.WriteElementString("GAGE", GAGE)
            For Each f As String In NumberFields
                ' Invariant culture writes periods, which SetValue's Val reads back unchanged on
                ' any machine.
                w.WriteElementString(f, Convert.ToString(GetValue(f), Globalization.CultureInfo.InvariantCulture))
            Next
            ' The bolt area belongs to MyBolt, not to this class, so it cannot be in NumberFields
            ' and is written under its own element.
            w.WriteElementString("BoltAst", Convert.ToString(MyBolt.Ast, Globalization.CultureInfo.InvariantCulture))
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef xl As Xml.XmlNodeList)
            For Each x As Xml.XmlNode In xl
                Select Case x.LocalName
                    Case "Name" : Name = x.InnerText
                    Case "Manufacturer" : Manufacturer = x.InnerText
                    Case "GAGE" : GAGE = x.InnerText
                    Case "BoltAst" : MyBolt.Ast = Val(x.InnerText)
                    ' Any other element goes to SetValue, so a new numeric field is read without a
                    ' new case here, provided the element name equals the field name.
                    Case Else : SetValue(x.LocalName, x.InnerText)
                End Select
            Next
        End Sub

        ''' <summary>Header row and one row of values for the report, in the project's units.</summary>
        Public Function GenerateTable(ByRef MyI As MODprojectInfo.ProjectInformation) As String(,)
            Dim heads() As String = {"Name", "Manufacturer", "b (" & MyI.UnitD & ")", "h (" & MyI.UnitD & ")", "t (" & MyI.UnitD & ")",
                "A", "Ixx", "Sxx", "E", "Fy", "Fu", "Mall (" & MyI.UnitM & ")", "Mult (" & MyI.UnitM & ")"}
            Dim vals() As Object = {Name, Manufacturer, b, h, tSkin, A, Ixx, Sxx, E, FySkin, Fu, McapALL, McapULT}
            ' Row i of T is one report column: T(i, 0) is its heading and T(i, 1) its value, with
            ' Doubles rounded to four places (0.123456 gives "0.1235").
            Dim T(heads.GetUpperBound(0), 1) As String
            For i As Integer = 0 To heads.GetUpperBound(0)
                T(i, 0) = heads(i)
                If TypeOf vals(i) Is Double Then
                    T(i, 1) = Math.Round(CDbl(vals(i)), 4).ToString
                Else
                    T(i, 1) = CStr(vals(i))
                End If
            Next
            Return T
        End Function

        Private Shared Function ReadCatalogue() As List(Of CorrugatedSheeting)
            Dim L As New List(Of CorrugatedSheeting)
            Dim M As String = ParentDirectory & "TXTdata\CORRUGATEDSHEETS.TXT"
            If Not IO.File.Exists(M) Then Return L
            Dim heads() As String = Nothing
            For Each s As String In IO.File.ReadAllLines(M)
                If s.Trim = "" Then Continue For
                Dim sln() As String = s.Split(vbTab)
                ' The first non-blank line is taken as the header, and cells are matched to fields
                ' by heading, so the catalogue's column order does not matter.
                If heads Is Nothing Then heads = sln : Continue For
                Dim c As New CorrugatedSheeting
                ' Math.Min stops at the shorter of header and row; a short row leaves its missing
                ' fields at their defaults, and surplus cells are dropped.
                For n As Integer = 0 To Math.Min(heads.GetUpperBound(0), sln.GetUpperBound(0))
                    Select Case heads(n).Trim
                        Case "Name" : c.Name = sln(n).Trim
                        Case "Manufacturer" : c.Manufacturer = sln(n).Trim
                        Case "GAGE" : c.GAGE = sln(n).Trim
                        Case "BoltAst" : c.MyBolt.Ast = Val(sln(n))
                        Case Else : c.SetValue(heads(n).Trim, sln(n))
                    End Select
                Next
                L.Add(c)
            Next
            Return L
        End Function

        ''' <summary>Names of the catalogue profiles.</summary>
        Public Shared Function UpdateSectionListFromFile() As List(Of String)
            Dim L As New List(Of String)
            For Each c As CorrugatedSheeting In ReadCatalogue()
                L.Add(c.Name)
            Next
            Return L
        End Function

        ''' <summary>The catalogue profile of that name in the units of UnitSystem; Nothing if none.</summary>
        Public Shared Function GetFromDB(ByVal Name As String, ByVal UnitSystem As Integer) As CorrugatedSheeting
            ' Only the first profile whose name matches exactly, including case, is returned.
            For Each c As CorrugatedSheeting In ReadCatalogue()
                If c.Name = Name Then
                    ' Catalogue values are in unit system 2, and UnitConvert is indexed by system
                    ' number less one. For example, system 1 converts from UnitConvert(1) to
                    ' UnitConvert(0), while system 2 is returned as read.
                    If UnitSystem <> 2 Then c.ModifyUnits(MOD_UnitConversions.DetermineUnitConvertor(UnitConvert(1), UnitConvert(UnitSystem - 1)), False)
                    Return c
                End If
            Next
            Return Nothing
        End Function
    End Class

End Module
End Namespace
