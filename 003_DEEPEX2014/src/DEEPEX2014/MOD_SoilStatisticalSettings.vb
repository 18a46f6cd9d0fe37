' Defines user-chosen soil parameter estimation sets, groups of estimated soil parameter points,
' and the frequency statistics built from those points. A SoilEstimationSet holds its chosen
' borings, equation numbers and soil types, and saves or restores them as XML through the shared
' string helpers, which call the per-set writers and readers. A SoilEstimateResultsGroup filters
' its points with ReturnSubSet and passes them to ReturnStandardDistributionSets, which picks a
' bin width for the parameter type and fills a StatisticalDistributionSet. That set computes min,
' max, mean, standard deviation and a lower-bound value, bins the points into StatisticalGroup
' ranges, and can write the lower-bound value into a Soil.
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Xml

Namespace DEEPEX2014
Module MOD_SoilStatisticalSettings
    ''' <summary>
    ''' General soil parameter types, in the order of their equation number ranges (friction angle
    ''' 0-999, su 1000-1999, density 2000-2999, ...); the report asks for 2, 0, 1 and 4.
    ''' </summary>
    Public Enum Mod_GeneralType
        FrictionAngle = 0
        su = 1
        Density = 2
        Bond = 3
        ModulusE = 4
        RelativeDensity = 5
        Strain50 = 6
        kReese = 7
        OCR = 8
    End Enum
    ''' <summary>
    ''' Module-level list of estimation sets; the shared XML helpers below take such a list by
    ''' reference and clear it before reading into it.
    ''' </summary>
    Public SoilEstimationSets As New List(Of SoilEstimationSet)

    Public Class SoilEstimationSet 'estimated v statistics
        Public Name As String
        Public ListOfBorings As New List(Of Integer)
        Public ListEq As New List(Of Integer)
        Public ListOfSoilTypes As New List(Of Integer)
        ''' <summary>
        ''' Lower-bound percentage for the confidence value; it is saved and restored with the set's
        ''' XML.
        ''' </summary>
        Public RANGE_PERCENT As Double = 25.0R
        Public RES As New List(Of MOD_SoilStatisticalSettings.SoilEstimateResultsGroup)
        Public DistributionSets As New List(Of MOD_SoilStatisticalSettings.StatisticalDistributionSet)

        Sub New()

        End Sub
        ''' <summary>
        ''' Builds an indented XML string for the whole list by calling the shared WriteToXML with
        ''' root element "SoilEstimationSets". Any exception while writing returns an empty string
        ''' instead of partial XML.
        ''' </summary>
        Public Shared Function writeToXMLString(ByRef P1 As List(Of SoilEstimationSet)) As String
            Dim xml = New StringBuilder()
            Try

                Dim xmlsettings As New XmlWriterSettings
                xmlsettings.Indent = True
                xmlsettings.IndentChars = vbTab
                xmlsettings.Encoding = New UTF8Encoding()
                Dim writer As XmlWriter = XmlWriter.Create(xml, xmlsettings)
                WriteToXML(P1, writer, "SoilEstimationSets")
                writer.Flush()
                writer.Close()
            Catch ex As Exception
                Return ""
            End Try
            Return xml.ToString
        End Function

        ''' <summary>
        ''' Parses an XML string into P and returns False on any parse or conversion error. P is
        ''' cleared before the Try, so a failure leaves it either empty or holding only the sets
        ''' read before the error.
        ''' </summary>
        Public Shared Function readXMLString(ByRef xml As String, ByRef P As List(Of SoilEstimationSet)) As Boolean
            P.Clear()
            Try
                Dim reader As XmlReader = XmlReader.Create(New StringReader(xml))
                Dim list As XmlNodeList
                Dim doc As New XmlDocument
                doc.Load(reader)
                ' The absolute path only matches a root element named "SoilEstimationSets", which
                ' is the root name writeToXMLString writes.
                list = doc.SelectNodes("/SoilEstimationSets")
                For Each node As XmlNode In list
                    Select Case node.LocalName
                        Case "SoilEstimationSets"
                            ReadFromXML(P, node.ChildNodes)
                    End Select
                Next
                reader.Close()
            Catch E As Exception
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Writes one wrapper element with the fixed attribute ID="ALL", then one child element per
        ''' set, using each set's Name as that child's ID attribute.
        ''' </summary>
        Public Shared Sub WriteToXML(ByRef S As List(Of SoilEstimationSet), ByRef x As XmlWriter, Optional ByRef GENNAME As String = "SoilEstimationSets")
            x.WriteStartElement(GENNAME)
            x.WriteAttributeString("ID", "ALL")
            For Each P In S
                P.WriteToXML(x, P.Name)
            Next
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Creates a new set for each "SoilEstimationSet" child and ignores any other element
        ''' names. A new instance starts with the default RANGE_PERCENT of 25 when its XML has no
        ''' such element.
        ''' </summary>
        Public Shared Sub ReadFromXML(ByRef S As List(Of SoilEstimationSet), ByRef x As XmlNodeList)
            S.Clear()
            For Each node As XmlNode In x
                Select Case node.LocalName
                    Case "SoilEstimationSet"
                        Dim B As New SoilEstimationSet
                        B.ReadFromXML(node.ChildNodes)
                        S.Add(B)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Only Name, RANGE_PERCENT and the three integer lists are written; RES and
        ''' DistributionSets are not part of the XML. Each list entry becomes a repeated element, so
        ''' the order of the lists is preserved.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
            x.WriteStartElement("SoilEstimationSet")
            x.WriteAttributeString("ID", ID)

            x.WriteElementString("Name", Name)
            x.WriteElementString("RANGE_PERCENT", RANGE_PERCENT)

            For Each I In ListOfBorings
                x.WriteElementString("BoringIndex", I)
            Next
            For Each I In ListEq
                x.WriteElementString("Equation", I)
            Next
            For Each I In ListOfSoilTypes
                x.WriteElementString("SoilTypes", I)
            Next
            x.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Clears the three lists but not Name or RANGE_PERCENT, so those keep their earlier values
        ''' when the XML omits them. A non-numeric InnerText fails the implicit Integer or Double
        ''' conversion and throws to the caller.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x2 As XmlNodeList)
            ListEq.Clear()
            ListOfBorings.Clear()
            ListOfSoilTypes.Clear()

            For Each node As XmlNode In x2
                Select Case node.LocalName
                    Case "Name" : Name = node.InnerText
                    Case "BoringIndex"
                        Dim I As Integer = node.InnerText
                        ListOfBorings.Add(I)
                    Case "Equation"
                        Dim I As Integer = node.InnerText
                        ListEq.Add(I)
                    Case "SoilTypes"
                        Dim I As Integer = node.InnerText
                        ListOfSoilTypes.Add(I)
                    Case "RANGE_PERCENT" : RANGE_PERCENT = node.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Returns the indexes of borings that have SPT data, either on the boring itself or
        ''' through a design section that references the boring. With no borings selected, every
        ''' boring from index 1 up is checked; otherwise only the listed indexes are checked, and
        ''' each must be a valid index into B.
        ''' </summary>
        Public Function ReturnListOfApplicableBoringsForSPT(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef B As List(Of MOD_BoringClass.Boring)) As List(Of Integer)
            Dim BIndex, J As Integer
            Dim V As New List(Of Integer)

            If ListOfBorings.Count = 0 Then
                ' Starts at 1, so boring 0 can only enter V through a design section that points
                ' to it.
                For J = 1 To B.Count - 1
                    If B(J).SPTindex >= 0 Then V.Add(J)
                Next
                For J = 0 To DS.GetUpperBound(0)
                    If DS(J).SPTindex >= 0 Then V.Add(DS(J).BoringIndex)
                Next
            Else
                For I = 0 To ListOfBorings.Count - 1
                    BIndex = ListOfBorings(I)
                    If B(BIndex).SPTindex >= 0 Then V.Add(BIndex)
                Next
                For J = 0 To DS.GetUpperBound(0)
                    If ListOfBorings.Contains(DS(J).BoringIndex) Then
                        If DS(J).SPTindex >= 0 Then V.Add(DS(J).BoringIndex)
                    End If
                Next
            End If

            ' A boring can be added twice, once for its own SPT index and once for a design
            ' section on it, so duplicates are removed before returning.
            ListRemoveDuplicates(V)

            Return V
        End Function

        ''' <summary>
        ''' Returns the boring's own SPT index when it is not negative. Otherwise it returns the SPT
        ''' index of the first design section on Bindex that has one, or keeps the boring's negative
        ''' value if none does.
        ''' </summary>
        Public Function GetSPTindexFromBoring(ByRef B As Boring, ByRef Bindex As Integer, ByRef DS() As DesignSection) As Integer
            GetSPTindexFromBoring = B.SPTindex
            If B.SPTindex < 0 Then
                For J = 0 To DS.GetUpperBound(0)
                    If DS(J).BoringIndex = Bindex And DS(J).SPTindex >= 0 Then
                        Return DS(J).SPTindex
                    End If
                Next
            End If
        End Function

        ''' <summary>
        ''' Returns the index of the first design section that belongs to boring Bindex, or -1 when
        ''' none does. An empty DS array has upper bound -1, so the loop is skipped. With
        ''' ForceZeroIfNotFound set, a miss returns 0 instead of -1.
        ''' </summary>
        Public Function ReturnDSindex(ByRef Bindex As Integer, ByRef DS() As DesignSection, ByVal ForceZeroIfNotFound As Boolean) As Integer
            ReturnDSindex = -1
            For J = 0 To DS.GetUpperBound(0)
                If DS(J).BoringIndex = Bindex Then
                    Return J
                End If
            Next
            If ForceZeroIfNotFound And ReturnDSindex < 0 Then Return 0
        End Function

        ''' <summary>
        ''' Sets up a default set with one equation number from each of four general ranges: 2000
        ''' for density, 3 for friction angle, 1000 for su and 4000 for modulus E.
        ''' </summary>
        Public Sub SetTypical(ByRef MyName As String)
            Name = MyName
            ListEq.Clear()
            ListEq.Add(2000)
            ListEq.Add(3)
            ListEq.Add(1000)
            ListEq.Add(4000)

        End Sub

        ''' <summary>
        ''' Fills a fresh instance with Name, RANGE_PERCENT and copies of the three integer lists.
        ''' Because S2 is passed ByRef, the caller's variable then points to the new instance. RES
        ''' and DistributionSets are not copied.
        ''' </summary>
        Public Sub Copy(ByRef S2 As SoilEstimationSet)
            S2 = New SoilEstimationSet()
            S2.Name = Name
            S2.RANGE_PERCENT = RANGE_PERCENT
            S2.ListOfBorings.Clear()
            S2.ListEq.Clear()
            S2.ListOfSoilTypes.Clear()
            CloneList(ListOfBorings, S2.ListOfBorings)
            CloneList(ListEq, S2.ListEq)
            CloneList(ListOfSoilTypes, S2.ListOfSoilTypes)
        End Sub

        ''' <summary>
        ''' Tells whether any selected equation number falls within the inclusive range for the
        ''' general type. Example: after SetTypical, asking for Density finds 2000 within 2000-2999
        ''' and returns True. An empty ListEq returns False straight away.
        ''' </summary>
        Public Function ContainsGeneralTypeEquation(ByRef GenType As Integer) As Boolean
            Dim NMIN, NMAX As Integer
            If ListEq.Count = 0 Then Return False

            Select Case GenType
                Case Mod_GeneralType.Density : NMIN = 2000 : NMAX = 2999
                Case Mod_GeneralType.FrictionAngle : NMIN = 0 : NMAX = 999
                Case Mod_GeneralType.su : NMIN = 1000 : NMAX = 1999
                Case Mod_GeneralType.Bond : NMIN = 3000 : NMAX = 3999
                Case Mod_GeneralType.ModulusE : NMIN = 4000 : NMAX = 4999
                Case Mod_GeneralType.RelativeDensity : NMIN = 5000 : NMAX = 5999
                ' Strain50 is a single equation number (6000), kReese covers only 6001-6002, and
                ' OCR uses 7000-7499 rather than a full thousand.
                Case Mod_GeneralType.Strain50 : NMIN = 6000 : NMAX = 6000
                Case Mod_GeneralType.kReese : NMIN = 6001 : NMAX = 6002
                Case Mod_GeneralType.OCR : NMIN = 7000 : NMAX = 7499
            End Select
            For Each v In ListEq
                If v >= NMIN And v <= NMAX Then
                    Return True
                End If
            Next
            Return False
        End Function


        ''' <summary>
        ''' Tests one equation number against the same type-to-range table as the instance overload.
        ''' Both tables must be kept in step when ranges change.
        ''' </summary>
        Public Shared Function ContainsGeneralTypeEquation(ByRef GenType As Integer, ByRef EQTYPE As Integer) As Boolean
            Dim NMIN, NMAX As Integer

            Select Case GenType
                Case Mod_GeneralType.Density : NMIN = 2000 : NMAX = 2999
                Case Mod_GeneralType.FrictionAngle : NMIN = 0 : NMAX = 999
                Case Mod_GeneralType.su : NMIN = 1000 : NMAX = 1999
                Case Mod_GeneralType.Bond : NMIN = 3000 : NMAX = 3999
                Case Mod_GeneralType.ModulusE : NMIN = 4000 : NMAX = 4999
                Case Mod_GeneralType.RelativeDensity : NMIN = 5000 : NMAX = 5999
                Case Mod_GeneralType.Strain50 : NMIN = 6000 : NMAX = 6000
                Case Mod_GeneralType.kReese : NMIN = 6001 : NMAX = 6002
                Case Mod_GeneralType.OCR : NMIN = 7000 : NMAX = 7499
            End Select
            If EQTYPE >= NMIN And EQTYPE <= NMAX Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Produces one averaged point per boring, from index 1 up, from every point in groups
        ''' whose TypeParameter equals ITEMTYPE. A point is used when its z lies between ELBOT and
        ''' ELTOP, its ItemType matches and it belongs to that boring. Borings with no matching
        ''' points are left out of the result.
        ''' </summary>
        Public Shared Function GenerateListOfAveragePointsBetweenElevations(ByRef RES As List(Of SoilEstimateResultsGroup), ByRef ELTOP As Double, ByRef ELBOT As Double, ByRef ITEMTYPE As Integer, ByRef B As List(Of MOD_BoringClass.Boring), Optional ByRef SOILTYPE As Integer = -1) As List(Of SoilStatPoint)
            Dim V As New List(Of SoilStatPoint)
            Dim VBORING As New List(Of Integer)
            Dim Aver As SoilStatPoint
            Dim NVAL As Integer
            For J = 1 To B.Count - 1
                Aver = New SoilStatPoint
                NVAL = 0
                For Each R In RES
                    If R.TypeParameter = ITEMTYPE Then
                        For Each P In R.v
                            Dim OKPOINT As Boolean = True
                            If PointIsWithin(P.z, ELBOT, ELTOP) Then
                                If P.ItemType <> ITEMTYPE Then OKPOINT = False
                                If Not P.BoringIndex = J Then OKPOINT = False
                                ' Only a positive SOILTYPE filters, so both 0 and the default -1
                                ' accept every soil type.
                                If SOILTYPE > 0 Then If P.SoilTypeIndex <> SOILTYPE Then OKPOINT = False
                                If OKPOINT Then
                                    NVAL += 1
                                    Aver.VAL += P.VAL
                                    Aver.z += P.z
                                    ' The averaged point keeps the soil type of the last matching
                                    ' point rather than averaging it.
                                    Aver.SoilTypeIndex = P.SoilTypeIndex
                                End If
                            End If
                        Next
                    End If
                Next
                ' VAL and z are plain means, and x and y come from the boring. Example: points of
                ' 30 at z -2 and 34 at z -4 on boring 3 give VAL 32 at z -3.
                If NVAL > 0 Then
                    Aver.BoringIndex = J
                    Aver.VAL *= 1 / NVAL
                    Aver.z *= 1 / NVAL
                    Aver.x = B(J).X
                    Aver.y = B(J).Y
                    Aver.ItemType = ITEMTYPE
                    V.Add(Aver)
                End If
            Next
            Return V
        End Function

        ''' <summary>
        ''' Returns minVal of the first distribution set whose ItemType matches, or 0 when none
        ''' matches.
        ''' </summary>
        Public Function ReturnMinVal(ByRef MyItemType As Integer) As Double
            ReturnMinVal = 0
            For Each S In DistributionSets
                If S.ItemType = MyItemType Then
                    Return S.minVal
                End If
            Next
            For Each S In DistributionSets
                If S.ItemType = MyItemType Then
                    ReturnMinVal = Math.Min(ReturnMinVal, S.minVal)
                    Exit For
                End If
            Next
        End Function

        ''' <summary>
        ''' Returns maxVal of the first distribution set whose ItemType matches, or 0 when none
        ''' matches.
        ''' </summary>
        Public Function ReturnMaxVal(ByRef MyItemType As Integer) As Double
            ReturnMaxVal = 0
            For Each S In DistributionSets
                If S.ItemType = MyItemType Then
                    Return S.maxVal
                End If
            Next
            For Each S In DistributionSets
                If S.ItemType = MyItemType Then
                    ReturnMaxVal = Math.Max(ReturnMaxVal, S.maxVal)
                    Exit For
                End If
            Next
        End Function

    End Class

    ''' <summary>
    ''' Holds a named list of estimated points for one parameter type. TypeParameter stays -1 until
    ''' it is set, and the Type_ constants below are the values that the Select Case blocks in this
    ''' class accept.
    ''' </summary>
    Public Class SoilEstimateResultsGroup
        Public Name As String
        Public v As New List(Of SoilStatPoint)
        Public TypeParameter As Integer = -1
        Public Const Type_Density = 2
        Public Const Type_Friction = 0
        Public Const Type_Su = 1
        Public Const Type_E = 4
        Public Const Type_DR = 5
        Public Const Type_e50 = 6
        Public Const Type_kReese = 7
        Public Const Type_OCR = 8
        Public Const Type_BOND = 9

        ''' <summary>
        ''' Copies into a new group the points that pass all four filters, combined with AND. A
        ''' negative filter value accepts any value. Example: SoilTypeIndex 2 with the other filters
        ''' at -1 keeps every point of soil 2. Points are cloned, and OptCopyXMLcalc is passed on to
        ''' Clone.
        ''' </summary>
        Public Function ReturnSubSet(ByRef SoilTypeIndex As Integer, ByRef StatItemType As Integer, ByRef EquationRef As Integer, ByRef BoringIndex As Integer, ByRef OptCopyXMLcalc As Boolean) As SoilEstimateResultsGroup
            Dim R As New SoilEstimateResultsGroup
            R.TypeParameter = TypeParameter
            R.Name = Name
            For Each P In v
                Dim OKSET As Boolean = True
                If SoilTypeIndex >= 0 Then If Not P.SoilTypeIndex = SoilTypeIndex Then OKSET = False
                If StatItemType >= 0 Then If Not P.ItemType = StatItemType Then OKSET = False
                If EquationRef >= 0 Then If Not P.EquationReference = EquationRef Then OKSET = False
                If BoringIndex >= 0 Then If Not P.BoringIndex = BoringIndex Then OKSET = False
                If OKSET Then
                    Dim P2 As SoilStatPoint = P.Clone(OptCopyXMLcalc)
                    R.v.Add(P2)
                End If
            Next
            Return R
        End Function

        ''' <summary>
        ''' Filters the points, picks a bin width CF for the parameter type, and builds a
        ''' distribution with min, max, mean, deviation, lower-bound value and bin counts. In unit
        ''' systems above 1, widths are scaled by the unit converter. The filtered points are then
        ''' stored in vals.
        ''' </summary>
        Public Function ReturnStandardDistributionSets(ByRef SoilTypeIndex As Integer, ByRef StatItemType As Integer, ByRef EquationRef As Integer, ByRef BoringIndex As Integer, ByRef MyI As ProjectInformation, ByRef USER_DEFINED_RANGE_PERCENT As Double) As MOD_SoilStatisticalSettings.StatisticalDistributionSet
            Dim S As New SoilEstimateResultsGroup
            S = ReturnSubSet(SoilTypeIndex, StatItemType, EquationRef, BoringIndex, False)
            ' The constructor keeps the default 25% unless the user range is positive.
            Dim DIST As New StatisticalDistributionSet(USER_DEFINED_RANGE_PERCENT)
            Dim CF As Double
            Dim OptRoundDigitk As Integer = 0
            Dim UC As UnitConversion
            Dim OpToFrequencyTable As Boolean = False
            ' UC is only set for unit systems of 2 or more, which matches the "> 1" tests below
            ' for integer unit codes.
            If MyI.UnitSystem >= 2 Then UC = DetermineUnitConvertor(2, MyI.UnitSystem)
            Select Case TypeParameter
                Case Type_Density
                    CF = 10
                    If MyI.UnitSystem > 1 Then CF = 1 * UC.g
                    ' Density ignores the user-defined percentage and always uses the 50% level.
                    DIST.Range_Percent = 50
                Case Type_Friction
                    CF = 1
                Case Type_Su
                    CF = 250
                    If MyI.UnitSystem > 1 Then CF = 5 * UC.c
                Case Type_E
                    CF = 100
                    If MyI.UnitSystem > 1 Then CF = 10000 * UC.S
                Case Type_DR
                    CF = 10
                Case Type_kReese
                    CF = 20
                    If MyI.UnitSystem > 1 Then CF = 10000 * UC.S
                Case Type_e50
                    CF = 0.01
                Case Type_OCR
                    CF = 0.5
                Case Type_BOND
                    CF = 5
                    If MyI.UnitSystem > 1 Then CF = 25 * UC.S
            End Select
            ' With zero rounding digits, the bin edges become whole multiples of CF.
            DIST.SetFromStatisticalPoints(S.v, CF, OptRoundDigitk)

            DIST.vals.Clear()
            DIST.vals.AddRange((S.v))
            Return DIST

        End Function

        ''' <summary>
        ''' Gives an alternative set of bin widths per parameter type, with the same unit scaling as
        ''' ReturnStandardDistributionSets. Friction uses 0.5 here rather than 1, and density uses 5
        ''' rather than 10. An unknown type returns 0.
        ''' </summary>
        Public Shared Function ReturnDiv(ByRef TypeParameter As Integer, ByRef MyI As ProjectInformation) As Double
            Dim OptRoundDigitk As Integer = 0
            Dim UC As UnitConversion
            Dim OpToFrequencyTable As Boolean = False
            If MyI.UnitSystem >= 2 Then UC = DetermineUnitConvertor(2, MyI.UnitSystem)
            Select Case TypeParameter
                Case Type_Density
                    ReturnDiv = 5
                    If MyI.UnitSystem > 1 Then ReturnDiv = 1 * UC.g
                Case Type_Friction
                    ReturnDiv = 0.5
                Case Type_Su
                    ReturnDiv = 250
                    If MyI.UnitSystem > 1 Then ReturnDiv = 5 * UC.c
                Case Type_E
                    ReturnDiv = 100
                    If MyI.UnitSystem > 1 Then ReturnDiv = 10000 * UC.S
                Case Type_DR
                    ReturnDiv = 10
                Case Type_kReese
                    ReturnDiv = 20
                    If MyI.UnitSystem > 1 Then ReturnDiv = 10000 * UC.S
                Case Type_e50
                    ReturnDiv = 0.01
                Case Type_OCR
                    ReturnDiv = 0.5
                Case Type_BOND
                    ReturnDiv = 5
                    If MyI.UnitSystem > 1 Then ReturnDiv = 25 * UC.S
            End Select
        End Function

        ''' <summary>
        ''' Gives a third table of per-type widths, which are coarser for friction (5), OCR (1),
        ''' kReese (25) and bond (10, or 50 scaled in other units). An unknown type returns 0.
        ''' </summary>
        Public Shared Function ReturnStandardDivisionValue(ByRef MyTypeParameter As Integer, ByRef MyI As ProjectInformation) As Double
            Dim OptRoundDigitk As Integer = 0
            Dim UC As UnitConversion
            Dim OpToFrequencyTable As Boolean = False
            If MyI.UnitSystem >= 2 Then UC = DetermineUnitConvertor(2, MyI.UnitSystem)
            Select Case MyTypeParameter
                Case Type_Density
                    ReturnStandardDivisionValue = 10
                    If MyI.UnitSystem > 1 Then ReturnStandardDivisionValue = 1 * UC.g
                Case Type_Friction
                    ReturnStandardDivisionValue = 5
                Case Type_Su
                    ReturnStandardDivisionValue = 250
                    If MyI.UnitSystem > 1 Then ReturnStandardDivisionValue = 5 * UC.c
                Case Type_E
                    ReturnStandardDivisionValue = 100
                    If MyI.UnitSystem > 1 Then ReturnStandardDivisionValue = 10000 * UC.S
                Case Type_e50
                    ReturnStandardDivisionValue = 0.01
                Case Type_DR
                    ReturnStandardDivisionValue = 10
                Case Type_kReese
                    ReturnStandardDivisionValue = 25
                    If MyI.UnitSystem > 1 Then ReturnStandardDivisionValue = 10000 * UC.S
                Case Type_OCR
                    ReturnStandardDivisionValue = 1
                Case Type_BOND
                    ReturnStandardDivisionValue = 10
                    If MyI.UnitSystem > 1 Then ReturnStandardDivisionValue = 50 * UC.S
            End Select
        End Function

        Public Function ReturnConfidenceLevelValue() As Double

        End Function

        ''' <summary>
        ''' Short symbol for the group's own TypeParameter, without units. Unknown types give an
        ''' empty string.
        ''' </summary>
        Public Function ReturnDescription() As String
            Select Case TypeParameter
                Case Type_Friction : Return GREEK_PHI
                Case Type_Density : Return GREEK_GAMMA
                Case Type_Su : Return "Su"
                Case Type_E : Return "E"
                Case Type_DR : Return "DR"
                Case Type_e50 : Return GREEK_Epsilon & "50"
                Case Type_kReese : Return "k.Reese"
                Case Type_OCR : Return "OCR"
                Case Type_BOND : Return "qBond"
                Case Else : Return ""
            End Select
        End Function

        ''' <summary>
        ''' Same symbols as the instance overload, but for any type code and with the project's unit
        ''' text in brackets.
        ''' </summary>
        Public Shared Function ReturnDescription(ByRef MyTypeParameter As Integer, ByRef MyI As ProjectInformation) As String
            Select Case MyTypeParameter
                Case Type_Friction : Return GREEK_PHI & " (deg)"
                Case Type_Density : Return GREEK_GAMMA & " (" & MyI.UnitDS & ")"
                Case Type_Su : Return "Su  (" & MyI.UnitC & ")"
                Case Type_E : Return "E (" & MyI.UnitS & ")"
                Case Type_DR : Return "DR (%)"
                Case Type_e50 : Return GREEK_Epsilon & "50"
                Case Type_kReese : Return "k.Reese (" & MyI.UnitFSUB & ")"
                Case Type_OCR : Return "OCR"
                Case Type_BOND : Return "qBond (" & MyI.UnitQ & ")"
                Case Else : Return ""
            End Select
        End Function

        ''' <summary>
        ''' Dimensionless types return a single space, so the table's units row shows "( )" for
        ''' them.
        ''' </summary>
        Public Function ReturnUnits(ByRef MyI As ProjectInformation) As String
            Select Case TypeParameter
                Case Type_Friction : Return "deg"
                Case Type_Density : Return MyI.UnitDS
                Case Type_Su : Return MyI.UnitC
                Case Type_E : Return MyI.UnitS
                Case Type_DR : Return "%"
                Case Type_e50 : Return " "
                Case Type_kReese : Return MyI.UnitFSUB
                Case Type_OCR : Return " "
                Case Type_BOND : Return MyI.UnitQ
                Case Else : Return ""
            End Select
        End Function

        ''' <summary>
        ''' Builds a string table indexed as (column, row). Row 0 holds headers, row 1 holds units,
        ''' and row 2 onward holds one row per point. Columns 0-5 are fixed, and one extra column
        ''' follows for each input value type of the first point. An empty group returns Nothing.
        ''' </summary>
        Public Function GenerateTable(ByRef MyI As ProjectInformation, ByVal OptShortCols As Boolean, ByRef Soils As List(Of DEEPEX2014.Soil)) As String(,)
            If v.Count = 0 Then Return Nothing
            ' NVals is an upper bound, so it is -1 when the first point has no input values and no
            ' extra columns are added.
            Dim NVals As Integer = v(0).InputVals.Count - 1
            Dim NCOLS As Integer = NVals + 6
            Dim NROWS As Integer = v.Count + 1
            ' VB array bounds are inclusive, so NROWS = v.Count + 1 fits the two heading rows plus
            ' every point. Example: 3 points use rows 0 to 4.
            Dim VT(NCOLS, NROWS) As String
            Dim ROW As Integer = 0
            'Headers 
            'Table headers
            VT(0, ROW) = "Data"
            VT(1, ROW) = "Parameter"
            VT(2, ROW) = "Reference"
            VT(3, ROW) = "Depth"
            VT(4, ROW) = "Soil"
            VT(5, ROW) = ReturnDescription()
            If NVals >= 0 Then
                For J = 0 To NVals
                    VT(6 + J, ROW) = SoilStatPoint.GetInputDescription(v(0).InputVals(J).Type, OptShortCols)
                Next
            End If
            ROW += 1

            'Units 
            VT(0, ROW) = "Point"
            VT(1, ROW) = "Name"
            VT(2, ROW) = "Equation"
            VT(3, ROW) = "(" & MyI.UnitL & ")"
            VT(4, ROW) = "Name"
            VT(5, ROW) = "(" & ReturnUnits(MyI) & ")"

            ' The input types of the first point fix the extra columns, and later points are
            ' matched to them by type.
            Dim ITYPES As New List(Of Integer)
            If NVals >= 0 Then
                For J = 0 To NVals
                    VT(6 + J, ROW) = "(" & SoilStatPoint.ReturnUnits(v(0).InputVals(J).Type, MyI) & ")"
                    ITYPES.Add(v(0).InputVals(J).Type)
                Next
            End If

            'Data 
            For I = 0 To v.Count - 1
                ROW += 1
                ' Numbers the points from 1, because the first data row is row 2.
                VT(0, ROW) = ROW - 1
                VT(1, ROW) = v(I).ReturnItemType
                VT(2, ROW) = MOD_SoilEquationList.SoilEquationReferenceList.ReturnReferenceDescription(v(I).EquationReference)
                VT(3, ROW) = Math.Round(v(I).depth, 3)
                If v(I).SoilTypeIndex >= 0 Then
                    VT(4, ROW) = Soils(v(I).SoilTypeIndex).Name
                Else
                    VT(4, ROW) = "-"
                End If
                VT(5, ROW) = Math.Round(v(I).VAL, SoilStatPoint.ReturnRoundDigits(v(I).ItemType))
                If NVals >= 0 Then
                    For JJ = 0 To NVals
                        ' A point with no input of this column's type shows "-".
                        VT(6 + JJ, ROW) = "-"
                        For Each vi In v(I).InputVals
                            If vi.Type = ITYPES(JJ) Then
                                VT(6 + JJ, ROW) = Math.Round(vi.val, 3)
                                Exit For
                            End If
                        Next
                    Next
                End If
            Next
            Return VT
        End Function

    End Class

    ''' <summary>
    ''' Statistics for one parameter over a set of points. Sets holds frequency bins, InputVals
    ''' holds the averaged inputs, and the scalar fields hold the results of
    ''' SetFromStatisticalPoints.
    ''' </summary>
    Public Class StatisticalDistributionSet
        Public Name As String
        Public Sets As New List(Of StatisticalGroup)

        Public SoilIndex As Integer = -1
        Public BoringIndex As Integer = -1
        Public ItemType As Integer = -1
        Public Range_Percent As Double = 25
        Public InputVals As New List(Of SoilInputVal)
        Public vals As New List(Of SoilStatPoint)
        Public ave, minVal, maxVal, median, StdDev, ConfidenceLevelVal As Double
        Public SampleCount As Integer
        ''' <summary>
        ''' A user range of zero or below keeps the default 25%.
        ''' </summary>
        Sub New(ByRef USER_DEFINED_RANGE As Double)
            If USER_DEFINED_RANGE > 0 Then Range_Percent = USER_DEFINED_RANGE
        End Sub

        ''' <summary>
        ''' ConfidenceLevelVal and SampleCount are not reset here; SetFromStatisticalPoints sets
        ''' SampleCount itself.
        ''' </summary>
        Public Sub resetAverages()
            ave = 0.0R : minVal = 0.0R : maxVal = 0.0R : median = 0.0R : StdDev = 0.0R
        End Sub

        ''' <summary>
        ''' Turns N ascending limits into N-1 consecutive bins. Example: 0, 10, 20 gives [0,10) and
        ''' [10,20). Fewer than two limits give no bins.
        ''' </summary>
        Public Sub SetGroups(ByRef LIMS As List(Of Double))
            Sets.Clear()
            For I = 0 To LIMS.Count - 2
                Dim G As New StatisticalGroup
                G.ValMin = LIMS(I)
                G.ValMax = LIMS(I + 1)
                Sets.Add(G)
            Next
        End Sub

        ''' <summary>
        ''' Recomputes all statistics and bins from v. An empty list leaves zeroed statistics, a
        ''' SampleCount of 0 and no bins. The confidence value is computed before binning because it
        ''' depends only on ave and StdDev.
        ''' </summary>
        Public Sub SetFromStatisticalPoints(ByRef v As List(Of SoilStatPoint), ByRef DIV As Double, RoundDigits As Integer)
            Sets.Clear()
            'Set min and max for the statistics of the results
            resetAverages()
            SampleCount = v.Count
            If v.Count = 0 Then Exit Sub
            maxVal = SoilStatPoint.FindMax(v)
            minVal = SoilStatPoint.FindMin(v)
            ave = SoilStatPoint.FindAverage(v)
            StdDev = SoilStatPoint.FindStandardDeviation(v, ave)
            SetConfidenceVal()
            ' Snaps the lowest value down to a bin edge, using .NET's default Math.Round. Example:
            ' DIV 5, min 23.4 and max 37.2 give edges 20 (25 moved down one step because 23.4 <
            ' 25) and 5*(1+7)=40. The loop then makes bins starting at 20, 25, 30 and 35.
            Dim MinValDiv As Double = DIV * Math.Round(minVal / DIV, RoundDigits)
            If minVal < MinValDiv Then MinValDiv += -DIV
            Dim MaxValDiv As Double = DIV * (1 + Math.Round(maxVal / DIV, RoundDigits))
            'Generate "groups" for each range of values
            For V_low = MinValDiv To MaxValDiv - DIV / 2 Step DIV
                Dim SG As New StatisticalGroup
                SG.ValMax = V_low + DIV
                SG.ValMin = V_low
                Sets.Add(SG)
            Next
            SetInputVals(v)
            PopulateSets(v, True)
        End Sub
        ''' <summary>
        ''' Passes the mean, the deviation and Range_Percent as a fraction (25 becomes 0.25) to
        ''' xAtCumulativeDensityFunction. The summary reports the result as the lower-bound value at
        ''' that percentage.
        ''' </summary>
        Public Sub SetConfidenceVal()
            Dim L_Lim As Double = Range_Percent / 100
            ConfidenceLevelVal = xAtCumulativeDensityFunction(ave, StdDev, L_Lim)
        End Sub

        ''' <summary>
        ''' Gathers the distinct input types in the order they first appear across all points, then
        ''' stores one averaged SoilInputVal for each type.
        ''' </summary>
        Public Sub SetInputVals(ByRef v As List(Of SoilStatPoint))
            InputVals.Clear()
            Dim ITYPES As New List(Of Integer)
            For Each vv In v
                For Each i In vv.InputVals
                    If Not ITYPES.Contains(i.Type) Then ITYPES.Add(i.Type)
                Next
            Next
            For Each i In ITYPES
                Dim SIN As New SoilInputVal
                SIN.Type = i
                SIN.val = GetAverageInputVal(v, i)
                InputVals.Add(SIN)
            Next
        End Sub

        ''' <summary>
        ''' Averages every occurrence of ValType across the points and returns 0 when no point has
        ''' that type. Example: values 10 and 14 give 12.
        ''' </summary>
        Public Function GetAverageInputVal(ByRef v As List(Of SoilStatPoint), ByRef ValType As Integer) As Double
            Dim N As Integer = 0
            For I = 0 To v.Count - 1
                For Each Sval In v(I).InputVals
                    If Sval.Type = ValType Then
                        GetAverageInputVal += Sval.val
                        N += 1
                    End If
                Next
            Next
            If N > 0 Then GetAverageInputVal *= 1 / N

        End Function

        ''' <summary>
        ''' Counts how many points fall in each bin. With OptReset False, the counts add to the
        ''' earlier ones. Because bins are half-open, a value equal to a bin's upper edge is counted
        ''' in the next bin.
        ''' </summary>
        Public Sub PopulateSets(ByRef v As List(Of SoilStatPoint), ByVal OptReset As Boolean)
            For Each S In Sets
                If OptReset Then S.Nvals = 0
                For Each P In v
                    If S.ValIsWithin(P.VAL) Then
                        S.Nvals += 1
                    End If
                Next
            Next
        End Sub


        ''' <summary>
        ''' Builds a multi-line text report. Soil and boring lines appear only for non-negative
        ''' indexes, and averages and statistics only when there is at least one sample. Statistic
        ''' values are rounded to 3 digits, while input averages use per-type rounding.
        ''' </summary>
        Public Function ReturnSummaryString(ByRef MySoils As List(Of Soil), ByRef MyB As List(Of Boring), ByRef MyI As ProjectInformation) As String
            Dim S As String = "Parameter estimation for:" & vbCrLf
            S &= ReturnDescribeParameter() & vbCrLf
            If SoilIndex >= 0 Then S = S & "Soil type: " & MySoils(SoilIndex).Name & vbCrLf
            If BoringIndex >= 0 Then S = S & "Boring: " & MyB(BoringIndex).Name & vbCrLf

            Dim M As String = ReturnUnit(MyI)
            ' A space is added before a non-empty unit only, so unitless values do not get a
            ' trailing blank.
            If Not M = "" Then M = " " & M
            Dim QPAR As String = ReturnQuickParameter()
            Dim RD As Integer = 3
            S &= "Sample count: " & SampleCount & vbCrLf
            If SampleCount > 0 Then
                S &= "Average Input values" & vbCrLf
                For Each VI In InputVals
                    S &= "Average " & SoilStatPoint.GetInputDescription(VI.Type, False) & "= " & Math.Round(VI.val, SoilStatPoint.ReturnRoundDigits(VI.Type)) & " " & SoilStatPoint.ReturnUnits(VI.Type, MyI) & vbCrLf
                Next
                S &= vbCrLf
                S &= "Estimate results" & vbCrLf
                S &= "Average estimate " & QPAR & "= " & Math.Round(ave, RD) & M & vbCrLf
                S &= "Standard deviation " & QPAR & "= " & Math.Round(StdDev, RD) & M & vbCrLf
                S &= "Max. value " & QPAR & ".max= " & Math.Round(maxVal, RD) & M & vbCrLf
                S &= "Min. value " & QPAR & ".min= " & Math.Round(minVal, RD) & M & vbCrLf
                S &= "Confidence level " & QPAR & ".des=" & Math.Round(ConfidenceLevelVal, RD) & M & vbCrLf
                S &= "Confidence level at " & Range_Percent & "% lower bound" & vbCrLf
            End If
            Return S
        End Function

        ''' <summary>
        ''' Only friction angle, density, su and modulus E have long names; other types give an
        ''' empty line in the summary.
        ''' </summary>
        Public Function ReturnDescribeParameter() As String
            Select Case ItemType
                Case Mod_GeneralType.FrictionAngle : Return "Friction angle: " & GREEK_PHI
                Case Mod_GeneralType.Density : Return "Density: " & GREEK_GAMMA
                Case Mod_GeneralType.su : Return "Undrained shear strength: Su"
                Case Mod_GeneralType.ModulusE : Return "Modulus of elasticity: E"
                Case Else : Return ""
            End Select
        End Function

        Public Function ReturnQuickParameter() As String
            Select Case ItemType
                Case Mod_GeneralType.FrictionAngle : Return GREEK_PHI
                Case Mod_GeneralType.Density : Return GREEK_GAMMA
                Case Mod_GeneralType.su : Return "Su"
                Case Mod_GeneralType.ModulusE : Return "E"
                Case Mod_GeneralType.kReese : Return "k.Reese"
                Case Mod_GeneralType.Strain50 : Return GREEK_Epsilon & "50"
                Case Mod_GeneralType.OCR : Return "OCR"
                Case Else : Return ""
            End Select
        End Function

        Public Function ReturnUnit(ByRef MyI As ProjectInformation) As String
            Select Case ItemType
                Case Mod_GeneralType.FrictionAngle : Return "deg"
                Case Mod_GeneralType.Density : Return MyI.UnitDS
                Case Mod_GeneralType.su : Return MyI.UnitC
                Case Mod_GeneralType.ModulusE : Return MyI.UnitS
                Case Else : Return ""
            End Select
        End Function

        ''' <summary>
        ''' Writes ConfidenceLevelVal into the soil field that matches ItemType, and leaves types
        ''' without a case unchanged. For friction angle, KoNC is recomputed with Jaky's 1 -
        ''' sin(phi). Example: 30 degrees gives 0.5. Sand soils also get FRcv set to the same value.
        ''' </summary>
        Public Sub SetSoilProperty(ByRef S As Soil)
            Select Case ItemType
                Case Mod_GeneralType.FrictionAngle
                    S.FR = ConfidenceLevelVal
                    If S.SoilType = soilTypes.Sand Then S.FRcv = ConfidenceLevelVal
                    S.KoNC = 1 - Math.Sin(RAD(S.FR))
                Case Mod_GeneralType.Density : S.gt = ConfidenceLevelVal
                Case Mod_GeneralType.su : S.Su = ConfidenceLevelVal
                Case Mod_GeneralType.ModulusE : S.E = ConfidenceLevelVal
                Case Mod_GeneralType.OCR : S.OCR = ConfidenceLevelVal
                Case Mod_GeneralType.kReese : S.kReese = ConfidenceLevelVal
                Case Mod_GeneralType.Strain50 : S.e50 = ConfidenceLevelVal
                Case Mod_GeneralType.RelativeDensity : S.DR = ConfidenceLevelVal
            End Select

        End Sub

    End Class
    ''' <summary>
    ''' A frequency bin covering the half-open range [ValMin, ValMax), with the count of points that
    ''' fell into it.
    ''' </summary>
    Public Class StatisticalGroup
        Public ValMin, ValMax As Double
        Public Nvals As Integer
        Public Function ValIsWithin(ByVal val As Double) As Boolean
            ' NaN values are never counted in any bin.
            If Double.IsNaN(val) Then Return False
            If val >= ValMin And val < ValMax Then Return True
            Return False
        End Function
    End Class

End Module

End Namespace
