' Builds, scales and stores two kinds of pile factor tables. PileResistanceFactors keeps a name, a
' pile type and a list of PileRComb combinations, each holding four gamma values. The USA and CSA
' default builders fill a whole list of these objects, MultiplyFactors scales them, and WriteToXML
' and ReadFromXML round-trip them, with one PileRcomb element per combination whose ID attribute
' is its list index. Pile_ResistaceFactorsAASHTO keeps a list of sets addressed by integer TYPE_
' constants; each setter first sizes that list with RedimensionAll and then fills it.
' Return_SideResist and Return_SideResistUplift turn a soil-type code and a pile kind into one of
' those indices.
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    Partial Public Class PileResistanceFactors

        ''' <summary>
        ''' Because P is ByRef, the caller's variable ends up pointing at the new three-entry list
        ''' built here. The code writes combinations 0 to 2 of each entry, so it relies on the
        ''' constructor argument 2 yielding at least three PileRcombs. Within each entry the
        ''' combinations run Usual, Unusual, Extreme with falling factors.
        ''' </summary>
        Public Sub SetDefaultServiceUSA(ByRef P As Generic.List(Of PileResistanceFactors))
            P = New Generic.List(Of PileResistanceFactors)
            Dim N_combinations As Integer = 2
            Dim j As Integer
            ' 0 To 2 is inclusive, so three entries are added, matching the j = 0, 1, 2 blocks
            ' below.
            For j = 0 To 2
                P.Add(New PileResistanceFactors(2))
            Next

            j = 0
            ' In entry 0 all four gammas are equal within each combination: 3.0, 2.25 and 1.7.
            P(j).Name = "Theoretical or empirical not verified by load test"
            P(j).PileType = -1
            Dim i As Integer = 0
            P(j).PileRcombs(i).NameR = "Usual"
            P(j).PileRcombs(i).GammaB = 3.0
            P(j).PileRcombs(i).GammaS = 3.0
            P(j).PileRcombs(i).GammaT = 3.0
            P(j).PileRcombs(i).GammaST = 3.0

            i += 1
            P(j).PileRcombs(i).NameR = "Unusual"
            P(j).PileRcombs(i).GammaB = 2.25
            P(j).PileRcombs(i).GammaS = 2.25
            P(j).PileRcombs(i).GammaT = 2.25
            P(j).PileRcombs(i).GammaST = 2.25

            i += 1
            P(j).PileRcombs(i).NameR = "Extreme"
            P(j).PileRcombs(i).GammaB = 1.7
            P(j).PileRcombs(i).GammaS = 1.7
            P(j).PileRcombs(i).GammaT = 1.7
            P(j).PileRcombs(i).GammaST = 1.7

            j = 1
            P(j).Name = "Theoretical or empirical verified by pile driving analyzer"
            ' Only entry 1 gets PileType 0; the other two get -1. Its B, S and T factors are
            ' lowered, but GammaST keeps entry 0's values (Usual 2.5 against 3.0, Extreme 1.4
            ' against 1.7).
            P(j).PileType = 0
            i = 0
            P(j).PileRcombs(i).NameR = "Usual"
            P(j).PileRcombs(i).GammaB = 2.5
            P(j).PileRcombs(i).GammaS = 2.5
            P(j).PileRcombs(i).GammaT = 2.5
            P(j).PileRcombs(i).GammaST = 3.0

            i += 1
            P(j).PileRcombs(i).NameR = "Unusual"
            P(j).PileRcombs(i).GammaB = 1.9
            P(j).PileRcombs(i).GammaS = 1.9
            P(j).PileRcombs(i).GammaT = 1.9
            P(j).PileRcombs(i).GammaST = 2.25

            i += 1
            P(j).PileRcombs(i).NameR = "Extreme"
            P(j).PileRcombs(i).GammaB = 1.4
            P(j).PileRcombs(i).GammaS = 1.4
            P(j).PileRcombs(i).GammaT = 1.4
            P(j).PileRcombs(i).GammaST = 1.7

            j = 2
            ' Entry 2 has the lowest factors, uniform within each combination: 2.0, 1.5 and 1.15.
            P(j).Name = "Theoretical or empirical verified by load test"
            P(j).PileType = -1
            i = 0
            P(j).PileRcombs(i).NameR = "Usual"
            P(j).PileRcombs(i).GammaB = 2.0
            P(j).PileRcombs(i).GammaS = 2.0
            P(j).PileRcombs(i).GammaT = 2.0
            P(j).PileRcombs(i).GammaST = 2.0

            i += 1
            P(j).PileRcombs(i).NameR = "Unusual"
            P(j).PileRcombs(i).GammaB = 1.5
            P(j).PileRcombs(i).GammaS = 1.5
            P(j).PileRcombs(i).GammaT = 1.5
            P(j).PileRcombs(i).GammaST = 1.5

            i += 1
            P(j).PileRcombs(i).NameR = "Extreme"
            P(j).PileRcombs(i).GammaB = 1.15
            P(j).PileRcombs(i).GammaS = 1.15
            P(j).PileRcombs(i).GammaT = 1.15
            P(j).PileRcombs(i).GammaST = 1.15
        End Sub

        ''' <summary>
        ''' Writes one PileResistanceFactors element. "Combinations" holds the highest index (Count
        ''' - 1), not the count: three combinations write 2, and an empty list writes -1 with no
        ''' PileRcomb children. ID defaults to "ALL".
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, Optional ByRef ID As String = "ALL")
            x.WriteStartElement("PileResistanceFactors")
            x.WriteAttributeString("ID", ID)


            Dim n As Integer = PileRcombs.Count - 1
            x.WriteElementString("Name", Name)
            ' The numeric values passed to WriteElementString are converted implicitly to text, as
            ' are the gammas and IDs below.
            x.WriteElementString("Combinations", n)
            x.WriteElementString("OptionUseSoilTypeSet", OptionUseSoilTypeSet)
            x.WriteElementString("PileType", PileType)
            If n >= 0 Then
                ' Each combination is read through the index accessors. Its ID attribute is the
                ' loop index i, which ReadFromXML uses to decide where the values go.
                For i = 0 To n
                    x.WriteStartElement("PileRcomb")
                    x.WriteAttributeString("ID", i)
                    x.WriteElementString("NameR", NameR(i))
                    x.WriteElementString("GammaB", GammaB(i))
                    x.WriteElementString("GammaS", GammaS(i))
                    x.WriteElementString("GammaT", GammaT(i))
                    x.WriteElementString("GammaST", GammaST(i))
                    x.WriteEndElement()
                Next
            End If

            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Empties the combination list and rebuilds it from the child elements. Name,
        ''' OptionUseSoilTypeSet and PileType are overwritten only when their element is present.
        ''' </summary>
        Public Sub ReadFromXML(ByRef XL As XmlNode)
            Dim minor, major As Integer
            Dim R As String
            PileRcombs.Clear()
            For Each xL2 As XmlNode In XL.ChildNodes
                R = xL2.LocalName
                Select Case R
                    Case "Name"
                        Name = xL2.InnerText
                    Case "Combinations"
                        ' The Combinations value is read into minor, but the list size comes from
                        ' how many PileRcomb elements follow.
                        minor = xL2.InnerText
                        If minor > 100 Then

                        End If
                    Case "OptionUseSoilTypeSet"
                        OptionUseSoilTypeSet = xL2.InnerText
                    Case "PileType"
                        PileType = xL2.InnerText
                    Case "PileRcomb"
                        ' Each PileRcomb element appends a default entry (all gammas 1), and its
                        ' children are then written at the index given by ID. IDs must therefore
                        ' arrive as 0, 1, 2... in step with the appends. For example, a first
                        ' element with ID 1 would index past the one-item list and raise
                        ' ArgumentOutOfRangeException.
                        PileRcombs.Add(New PileRComb)
                        For Each xl3 As XmlNode In xL2.ChildNodes
                            ' The ID is re-read for every child, but it is the same attribute of
                            ' the parent each time.
                            major = xL2.Attributes("ID").Value
                            ' An ID above CANADIAN_CASE_2_CRANE stops reading this element's
                            ' children, so the entry just appended keeps its defaults of 1.
                            If major > CANADIAN_CASE_2_CRANE Then Exit For
                            R = xl3.LocalName
                            Select Case R
                                Case "NameR"
                                    PileRcombs(major).NameR = xl3.InnerText
                                Case "GammaB"
                                    PileRcombs(major).GammaB = xl3.InnerText
                                Case "GammaS"
                                    PileRcombs(major).GammaS = xl3.InnerText
                                Case "GammaT"
                                    PileRcombs(major).GammaT = xl3.InnerText
                                Case "GammaST"
                                    PileRcombs(major).GammaST = xl3.InnerText
                            End Select
                        Next

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Unlike the USA builder, this clears the caller's list in place, so P must already exist.
        ''' Four entries are added and all receive identical values for the chosen case. A case
        ''' value outside 0 to 3 leaves all four entries exactly as the constructor made them.
        ''' </summary>
        Public Sub SetDefaultServiceCSA_S16_19(ByRef P As Generic.List(Of PileResistanceFactors),
                                ByRef CASE_PILE_ANALYSIS As Integer)
            P.Clear()
            Dim N_combinations As Integer = 2
            For j As Integer = 0 To 3
                P.Add(New PileResistanceFactors(2))

            Next
            ' 0 gives Static Analysis, 1 Static Test, 2 Dynamic analysis and 3 Dynamic test. The
            ' two static cases set PileType -1 and the two dynamic cases set 0.
            Select Case CASE_PILE_ANALYSIS
                Case 0
                    'pile ser STAT
                    For j As Integer = 0 To 3
                        P(j).Name = "Static Analysis"
                        P(j).PileType = -1
                        Dim i As Integer = 0
                        ' Each factor is written as a fraction equal to the reciprocal of a
                        ' two-decimal value. For example, 20/7 = 1/0.35 ≈ 2.857, 2.5 = 1/0.4 and
                        ' 20/9 = 1/0.45 ≈ 2.222.
                        P(j).PileRcombs(i).NameR = "Low"

                        P(j).PileRcombs(i).GammaB = 20 / 7
                        ' GammaS copies GammaB through the accessor just written, and GammaST
                        ' copies GammaT. Each combination therefore carries only two distinct
                        ' values.
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        ' In this case the T factors run 5.0, 10/3 ≈ 3.333 and 2.5, that is 1/0.2,
                        ' 1/0.3 and 1/0.4.
                        P(j).PileRcombs(i).GammaT = 5.0

                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                        i = 1
                        P(j).PileRcombs(i).NameR = "Typ"
                        P(j).PileRcombs(i).GammaB = 2.5
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        P(j).PileRcombs(i).GammaT = 10.0 / 3.0
                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                        i = 2
                        P(j).PileRcombs(i).NameR = "High"
                        P(j).PileRcombs(i).GammaB = 20.0 / 9.0
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        P(j).PileRcombs(i).GammaT = 2.5
                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                    Next

                Case 1
                    For j As Integer = 0 To 3
                        P(j).Name = "Static Test"
                        P(j).PileType = -1
                        Dim i As Integer = 0
                        P(j).PileRcombs(i).NameR = "Low"

                        P(j).PileRcombs(i).GammaB = 2.0
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        P(j).PileRcombs(i).GammaT = 2.5
                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                        i = 1
                        P(j).PileRcombs(i).NameR = "Typ"
                        P(j).PileRcombs(i).GammaB = 2.5
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        P(j).PileRcombs(i).GammaT = 2.0
                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                        i = 2
                        P(j).PileRcombs(i).NameR = "High"
                        P(j).PileRcombs(i).GammaB = 20.0 / 9.0
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        ' 5/3 = 1/0.6 ≈ 1.667.
                        P(j).PileRcombs(i).GammaT = 5.0 / 3.0
                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                    Next


                Case 2
                    For j As Integer = 0 To 3
                        P(j).Name = "Dynamic analysis"
                        P(j).PileType = 0
                        Dim i As Integer = 0
                        P(j).PileRcombs(i).NameR = "Low"

                        P(j).PileRcombs(i).GammaB = 20.0 / 7.0
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        P(j).PileRcombs(i).GammaT = 2.5
                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                        i = 1
                        P(j).PileRcombs(i).NameR = "Typ"
                        P(j).PileRcombs(i).GammaB = 2.5
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        P(j).PileRcombs(i).GammaT = 2.0
                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                        i = 2
                        P(j).PileRcombs(i).NameR = "High"
                        P(j).PileRcombs(i).GammaB = 20.0 / 9.0
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        ' 20/11 = 1/0.55 ≈ 1.818.
                        P(j).PileRcombs(i).GammaT = 20.0 / 11.0
                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                    Next

                Case 3
                    For j As Integer = 0 To 3
                        P(j).Name = "Dynamic test"
                        P(j).PileType = 0
                        Dim i As Integer = 0
                        P(j).PileRcombs(i).NameR = "Low"

                        P(j).PileRcombs(i).GammaB = 20.0 / 9.0
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        P(j).PileRcombs(i).GammaT = 2.5
                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                        i = 1
                        P(j).PileRcombs(i).NameR = "Typ"
                        P(j).PileRcombs(i).GammaB = 2.0
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        P(j).PileRcombs(i).GammaT = 2.0
                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                        i = 2
                        P(j).PileRcombs(i).NameR = "High"
                        ' In this High combination both values equal 20/11 ≈ 1.818.
                        P(j).PileRcombs(i).GammaB = 20.0 / 11.0
                        P(j).PileRcombs(i).GammaS = P(j).GammaB(i)
                        P(j).PileRcombs(i).GammaT = 20.0 / 11.0
                        P(j).PileRcombs(i).GammaST = P(j).GammaT(i)

                    Next

            End Select
        End Sub

        ''' <summary>
        ''' Scales every gamma of every combination in place. For example, m = 1.1 turns 2.5 into
        ''' 2.75, and calling it twice compounds to 3.025.
        ''' </summary>
        Public Sub MultiplyFactors(ByRef m As Double)
            For Each myP As PileRComb In PileRcombs
                myP.MultiplyBy(m)
            Next
        End Sub
        ''' <summary>
        ''' A Nothing list returns at once and an empty list does nothing; otherwise each entry's
        ''' combinations are scaled by the same m.
        ''' </summary>
        Public Shared Sub MultiplyListByFactors(ByRef L As List(Of PileResistanceFactors), ByRef m As Double)
            If L Is Nothing Then Exit Sub
            For j = 0 To L.Count - 1
                L(j).MultiplyFactors(m)
            Next

        End Sub
        ''' <summary>
        ''' These accessors index PileRcombs directly, so an index outside 0 to Count-1 raises.
        ''' WriteToXML and the CSA builder read values through them.
        ''' </summary>
        Public Function NameR(ByRef i As Integer) As String
            Return PileRcombs(i).NameR
        End Function
        Public Function GammaB(ByRef i As Integer) As Double
            Return PileRcombs(i).GammaB
        End Function
        Public Function GammaS(ByRef i As Integer) As Double
            Return PileRcombs(i).GammaS
        End Function
        Public Function GammaT(ByRef i As Integer) As Double
            Return PileRcombs(i).GammaT
        End Function
        ''' <summary>
        ''' The index arrives as Object and is converted at run time when the list is indexed.
        ''' </summary>
        Public Function GammaST(ByRef i As Object) As Double
            Return PileRcombs(i).GammaST
        End Function
    End Class

    ''' <summary>
    ''' One combination: a label plus four factors, each defaulting to 1 until set.
    ''' </summary>
    Public Class PileRComb
        Public NameR As String
        Public GammaB As Double = 1
        Public GammaS As Double = 1
        Public GammaT As Double = 1
        Public GammaST As Double = 1
        ''' <summary>
        ''' Produces the same PileRcomb layout as the loop in PileResistanceFactors.WriteToXML, with
        ''' the ID supplied by the caller.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As Integer)
            x.WriteStartElement("PileRcomb")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("NameR", NameR)
            x.WriteElementString("GammaB", GammaB)
            x.WriteElementString("GammaS", GammaS)
            x.WriteElementString("GammaT", GammaT)
            x.WriteElementString("GammaST", GammaST)
            x.WriteEndElement()

        End Sub
        ''' <summary>
        ''' MemberwiseClone makes a shallow copy, and the instance created by New is simply
        ''' replaced. All fields are Double or String, and String is immutable, so the copy shares
        ''' no changeable state with the original.
        ''' </summary>
        Public Function Clone() As PileRComb
            Dim P As New PileRComb
            P = MemberwiseClone()
            Return P
        End Function
        ''' <summary>
        ''' Multiplies all four factors by the same m, in place.
        ''' </summary>
        Public Sub MultiplyBy(ByRef m As Double)
            GammaB *= m
            GammaS *= m
            GammaT *= m
            GammaST *= m
        End Sub

        ''' <summary>
        ''' Takes a list of child nodes, such as a PileRcomb element's ChildNodes. Unknown names are
        ''' ignored, and any factor whose element is missing keeps its current value.
        ''' </summary>
        Public Sub ReadXML(ByRef x1 As XmlNodeList)
            For Each x3 As XmlNode In x1
                Select Case x3.LocalName
                    Case "NameR"
                        NameR = x3.InnerText
                    Case "GammaB"
                        GammaB = x3.InnerText
                    Case "GammaS"
                        GammaS = x3.InnerText
                    Case "GammaT"
                        GammaT = x3.InnerText
                    Case "GammaST"
                        GammaST = x3.InnerText
                End Select
            Next

        End Sub

    End Class

    Partial Public Class Pile_ResistaceFactorsAASHTO

        ''' <summary>
        ''' Sets is indexed by the TYPE_ constants below; what each index holds depends on which
        ''' setter ran last.
        ''' </summary>
        Public name As String
        Public PileType As Integer = 0

        Public Sets As New List(Of Pile_ResistaceFactorsAASHTO_SET)

        ''' <summary>
        ''' Pile kind codes, stored in PileType by the setters and passed as Pile_type to the
        ''' Return_ functions.
        ''' </summary>
        Public Const TYPE_DRIVEN As Integer = 0
        Public Const TYPE_DRILLED As Integer = 1
        Public Const TYPE_MICROPILE As Integer = 2

        ''' <summary>
        ''' Indices 0 to 6 of Sets for driven piles in compression.
        ''' </summary>
        Public Const TYPE_DRIVE_AASHTO_Clay_AlphaMethod As Integer = 0
        Public Const TYPE_DRIVE_AASHTO_Clay_BetaMethod As Integer = 1
        Public Const TYPE_DRIVE_AASHTO_Clay_LamdaMethod As Integer = 2
        Public Const TYPE_DRIVE_AASHTO_Sand_NorlundMethod As Integer = 3
        Public Const TYPE_DRIVE_AASHTO_Sand_SPT_MeyerhofMethod As Integer = 4
        Public Const TYPE_DRIVE_AASHTO_CPT_Method As Integer = 5
        Public Const TYPE_DRIVE_AASHTO_ROCK As Integer = 6

        Public Const TYPE_DRIVE_Block_Clay As Integer = 0

        ''' <summary>
        ''' The uplift indices reuse 0 to 6, so uplift method k shares Sets(k) with compression
        ''' method k. For example, Sets(0) holds both the alpha side and tip factors and the alpha
        ''' uplift factor.
        ''' </summary>
        Public Const TYPE_DRIVE_Uplift_Single_AlphaMethod As Integer = 0
        Public Const TYPE_DRIVE_Uplift_Single_BetaMethod As Integer = 1
        Public Const TYPE_DRIVE_Uplift_Single_LamdaMethod As Integer = 2
        Public Const TYPE_DRIVE_Uplift_Single_Norlund As Integer = 3
        Public Const TYPE_DRIVE_Uplift_Single_SPT As Integer = 4
        Public Const TYPE_DRIVE_Uplift_Single_CPT As Integer = 5
        Public Const TYPE_DRIVE_Uplift_Single_StaticLoad As Integer = 6

        ''' <summary>
        ''' Drilled indices: the drilled setters create only entries 0 to 3.
        ''' ReturnDescriptionDrilledShafts also names 4 and 5.
        ''' </summary>
        Public Const TYPE_DRILL_AASHTO_Sand As Integer = 0
        Public Const TYPE_DRILL_AASHTO_Clay As Integer = 1
        Public Const TYPE_DRILL_AASHTO_IGM As Integer = 2
        Public Const TYPE_DRILL_AASHTO_Rock As Integer = 3
        Public Const TYPE_DRILL_TEST_COMP As Integer = 4
        Public Const TYPE_DRILL_TEST_UPLIFT As Integer = 5

        ''' <summary>
        ''' Micropile indices 0 and 1, which SetAASHTO_Micropile sizes for.
        ''' </summary>
        Public Const TYPE_MICROPILE_AASHTO_Soil_BOND As Integer = 0
        Public Const TYPE_MICROPILE_AASHTO_Rock_BOND As Integer = 1

        'Constructors
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Creates n + 1 sets through RedimensionAll.
        ''' </summary>
        Public Sub New(ByVal n As Integer)
            RedimensionAll(n)
        End Sub
        ''' <summary>
        ''' Discards all existing sets and adds n + 1 new ones, because 0 To n is inclusive. n = 6
        ''' gives 7 sets, and a negative n leaves the list empty.
        ''' </summary>
        Public Sub RedimensionAll(ByRef n As Integer)
            Sets.Clear()
            For i = 0 To n
                Sets.Add(New Pile_ResistaceFactorsAASHTO_SET)
            Next
        End Sub
        ''' <summary>
        ''' P2 is replaced by a new object rather than filled in place, so other references to the
        ''' old P2 object do not change.
        ''' </summary>
        Public Sub CopyTo(ByRef P2 As Pile_ResistaceFactorsAASHTO)
            P2 = Clone()
        End Sub

        ''' <summary>
        ''' Clones each set in order into a new instance's Sets, so the indices keep their meaning
        ''' in the copy.
        ''' </summary>
        Public Function Clone() As Pile_ResistaceFactorsAASHTO
            Dim myP As New Pile_ResistaceFactorsAASHTO
            For Each myS As Pile_ResistaceFactorsAASHTO_SET In Sets
                myP.Sets.Add(myS.Clone)
            Next
            Return myP
        End Function

        ''' <summary>
        ''' The literals 0 and 1 match TYPE_MICROPILE_AASHTO_Soil_BOND and
        ''' TYPE_MICROPILE_AASHTO_Rock_BOND; any other value gives "N/A".
        ''' </summary>
        Public Shared Function ReturnDescriptionMicropile(ByVal myVal As Integer) As String
            Select Case myVal
                Case 0
                    Return "Soil bonds"
                Case 1
                    Return "Rock bonds"
            End Select
            Return "N/A"
        End Function
        ''' <summary>
        ''' Label for a driven compression index, or "N/A". Driven and uplift indices share the
        ''' values 0 to 6, so the caller must pick the function that matches the context.
        ''' </summary>
        Public Shared Function ReturnDescriptionDriven(ByRef MyVal As Integer) As String
            Select Case MyVal
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Clay_AlphaMethod
                    Return "Driven clay-alpha method"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Clay_BetaMethod
                    Return "Driven clay-beta method"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Clay_LamdaMethod
                    Return "Driven clay-lamda method"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Sand_NorlundMethod
                    Return "Driven sand norlund"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Sand_SPT_MeyerhofMethod
                    Return "Driven sand SPT-Meyerhoff"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_CPT_Method
                    Return "Driven CPT method "
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_ROCK
                    Return "Driven rock"
            End Select
            Return "N/A"
        End Function

        Public Shared Function ReturnDescriptionDrivenUplift(ByRef MyVal As Integer) As String
            Select Case MyVal
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_AlphaMethod
                    Return "Driven uplift clay-alpha"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_BetaMethod
                    Return "Driven uplift clay-beta"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_LamdaMethod
                    Return "Driven uplift clay-lamda"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_Norlund
                    Return "Driven uplift Norlund"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_SPT
                    Return "Driven uplift SPT"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_CPT
                    Return "Driven uplift CPT"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_StaticLoad
                    Return "Uplift single static load"
            End Select
            Return "N/A"
        End Function


        Public Shared Function ReturnDescriptionDrilledShafts(ByRef MyVAL As Integer) As String
            Select Case MyVAL
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Sand
                    Return "Drilled sand"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Clay
                    Return "Drilled clay"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_IGM
                    Return "Drilled IGM"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Rock
                    Return "Drilled rock"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRILL_TEST_COMP
                    Return "Drilled test compression"
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRILL_TEST_UPLIFT
                    Return "Drilled test uplift"

            End Select
            Return "N/A"
        End Function

        ''' <summary>
        ''' Sizes Sets to indices 0 to 6. Each compression method sets its tip factor equal to its
        ''' side factor, except rock (side 0.0, tip 0.5). The uplift factors then go into the
        ''' UpResist field of the same seven sets.
        ''' </summary>
        Public Sub SetAASHTO_DrivenPile()
            Dim n As Integer
            PileType = Pile_ResistaceFactorsAASHTO.TYPE_DRIVEN

            n = 6
            RedimensionAll(n)

            Dim i As Integer
            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Clay_AlphaMethod 'alpha method
            Sets(i).SideResist = 0.35
            Sets(i).TipResist = Sets(i).SideResist

            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Clay_BetaMethod 'beta method
            Sets(i).SideResist = 0.25
            Sets(i).TipResist = Sets(i).SideResist

            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Clay_LamdaMethod 'lamda method
            Sets(i).SideResist = 0.4
            Sets(i).TipResist = Sets(i).SideResist

            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Sand_NorlundMethod 'norlund
            Sets(i).SideResist = 0.45
            Sets(i).TipResist = Sets(i).SideResist
            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Sand_SPT_MeyerhofMethod 'SPT-meyerhof
            Sets(i).SideResist = 0.3
            Sets(i).TipResist = Sets(i).SideResist
            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_CPT_Method 'CPT Method
            Sets(i).SideResist = 0.5
            Sets(i).TipResist = Sets(i).SideResist
            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_ROCK 'Rock
            Sets(i).SideResist = 0.0 'do not consider resistance on rock
            Sets(i).TipResist = 0.5


            'uplift
            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_AlphaMethod 'Alpha
            ' Writing UpResist leaves the SideResist and TipResist values set above on the same
            ' set untouched.
            Sets(i).UpResist = 0.25
            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_BetaMethod 'Beta
            Sets(i).UpResist = 0.2
            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_LamdaMethod  'Lamda
            Sets(i).UpResist = 0.3
            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_Norlund 'Norlund
            Sets(i).UpResist = 0.35
            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_SPT 'SPT
            Sets(i).UpResist = 0.25
            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_CPT 'CPT
            Sets(i).UpResist = 0.4
            i = Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_StaticLoad 'Static load
            Sets(i).UpResist = 0.6
        End Sub
        ''' <summary>
        ''' Sizes Sets to indices 0 to 3. The blocks run Clay, Sand, IGM, Rock, but the indices are
        ''' Sand 0, Clay 1, IGM 2, Rock 3. UpGroupResist is 0.45 in all four.
        ''' </summary>
        Public Sub SetAASHTO_DrilledPile()
            Dim n As Integer
            n = 3
            RedimensionAll(n)
            PileType = Pile_ResistaceFactorsAASHTO.TYPE_DRILLED


            Dim i As Integer


            i = Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Clay
            Sets(i).SideResist = 0.45
            Sets(i).TipResist = 0.4
            Sets(i).UpResist = 0.35
            Sets(i).UpGroupResist = 0.45

            i = Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Sand
            Sets(i).SideResist = 0.55
            Sets(i).TipResist = 0.5
            Sets(i).UpResist = 0.45
            Sets(i).UpGroupResist = 0.45

            i = Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_IGM
            Sets(i).SideResist = 0.6
            Sets(i).TipResist = 0.55
            Sets(i).UpResist = 0.4
            Sets(i).UpGroupResist = 0.45

            i = Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Rock
            Sets(i).SideResist = 0.5
            Sets(i).TipResist = 0.5
            Sets(i).UpResist = 0.4
            Sets(i).UpGroupResist = 0.45
        End Sub

        ''' <summary>
        ''' Same layout as SetAASHTO_DrilledPile, with these differences: clay side, tip and uplift
        ''' 0.5, 0.5, 0.3; sand side and tip 0.5; IGM side 0.5. Rock is unchanged.
        ''' </summary>
        Public Sub SetAASHTO_DrilledPile_CALTRANS_2019_AMENDMENTS()
            Dim n As Integer
            n = 3
            RedimensionAll(n)
            PileType = Pile_ResistaceFactorsAASHTO.TYPE_DRILLED


            Dim i As Integer


            i = Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Clay
            Sets(i).SideResist = 0.5
            Sets(i).TipResist = 0.5
            Sets(i).UpResist = 0.3
            Sets(i).UpGroupResist = 0.45

            i = Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Sand
            Sets(i).SideResist = 0.5
            Sets(i).TipResist = 0.5
            Sets(i).UpResist = 0.45
            Sets(i).UpGroupResist = 0.45

            i = Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_IGM
            Sets(i).SideResist = 0.5
            Sets(i).TipResist = 0.55
            Sets(i).UpResist = 0.4
            Sets(i).UpGroupResist = 0.45

            i = Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Rock
            Sets(i).SideResist = 0.5
            Sets(i).TipResist = 0.5
            Sets(i).UpResist = 0.4
            Sets(i).UpGroupResist = 0.45
        End Sub

        ''' <summary>
        ''' Two sets. Soil bond has tip 0.0, so only its side factor contributes, while rock bond
        ''' has tip 0.5. Both share side and uplift 0.55 and group uplift 0.5.
        ''' </summary>
        Public Sub SetAASHTO_Micropile()
            PileType = Pile_ResistaceFactorsAASHTO.TYPE_MICROPILE
            Dim n As Integer


            n = 1
            RedimensionAll(n)
            Dim i As Integer

            i = Pile_ResistaceFactorsAASHTO.TYPE_MICROPILE_AASHTO_Soil_BOND
            Sets(i).SideResist = 0.55
            Sets(i).TipResist = 0.0
            Sets(i).UpResist = 0.55
            Sets(i).UpGroupResist = 0.5

            i = Pile_ResistaceFactorsAASHTO.TYPE_MICROPILE_AASHTO_Rock_BOND
            Sets(i).SideResist = 0.55
            Sets(i).TipResist = 0.5
            Sets(i).UpResist = 0.55
            Sets(i).UpGroupResist = 0.5
        End Sub


        ''' <summary>
        ''' Computes the ratio Su / limit. At 1.5 or below it returns 0.55. Above that it falls by
        ''' 0.1 per unit of ratio, capped at ratio 2.5, so the result always lies between 0.45 and
        ''' 0.55.
        ''' </summary>
        Public Function AASHTO_Return_alpha_Su_Drilled(ByRef Su As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim limit As Double = 2.12
            ' A UnitSystem of 2 or more switches the divisor from 2.12 to 100.
            If MyI.UnitSystem >= 2 Then limit = 100
            If Su / limit <= 1.5 Then Return 0.55
            ' With limit 2.12, Su = 4.24 gives ratio 2 and returns 0.55 - 0.1 × 0.5 = 0.50. Su =
            ' 10.6 gives ratio 5, capped to 2.5, and returns 0.45.
            Return 0.55 - 0.1 * (Math.Min(Su / limit, 2.5) - 1.5)
        End Function

        ''' <summary>
        ''' Chooses the index from the Pile_type argument, not the PileType field, and passes it to
        ''' the SideResist lookup. Soil code 5 maps to rock and 1 to clay. A Pile_type outside the
        ''' three kinds falls through and returns the Double default 0.
        ''' </summary>
        Public Function Return_SideResist(ByRef sSoilType As Integer, ByRef Pile_type As Integer, ByRef FRSideShearMethod As Integer) As Double

            Select Case Pile_type
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVEN
                    Select Case sSoilType
                        Case 5
                            Return SideResist(Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_ROCK)
                        Case 1
                            Return SideResist(Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Clay_AlphaMethod)
                        Case Else
                            Return_SideResist = SideResist(Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Sand_NorlundMethod)
                            ' FRSideShearMethod 4 selects the Norlund index (0.45 after
                            ' SetAASHTO_DrivenPile); any other value selects the beta index
                            ' (0.25).
                            If FRSideShearMethod = 4 Then
                                Return SideResist(Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Sand_NorlundMethod)
                            Else
                                Return SideResist(Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_AASHTO_Clay_BetaMethod)
                            End If
                    End Select
                ' For drilled piles, soil code 4 maps to IGM, and every code other than 1, 4 and 5
                ' maps to sand.
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRILLED
                    Select Case sSoilType
                        Case 5
                            Return SideResist(Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Rock)
                        Case 1
                            Return SideResist(Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Clay)
                        Case 4
                            Return SideResist(Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_IGM)
                        Case Else
                            Return SideResist(Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Sand)
                    End Select
                Case Pile_ResistaceFactorsAASHTO.TYPE_MICROPILE
                    Select Case sSoilType
                        Case 5
                            Return SideResist(Pile_ResistaceFactorsAASHTO.TYPE_MICROPILE_AASHTO_Rock_BOND)
                        Case Else
                            Return SideResist(Pile_ResistaceFactorsAASHTO.TYPE_MICROPILE_AASHTO_Soil_BOND)
                    End Select

            End Select
        End Function

        ''' <summary>
        ''' Same dispatch as Return_SideResist, but through the UpResist lookup. Driven rock returns
        ''' 0.0 directly without any lookup, and an unknown pile kind returns 0.
        ''' </summary>
        Public Function Return_SideResistUplift(ByRef sSoilType As Integer, ByRef Pile_type As Integer, ByRef FRSideShearMethod As Integer) As Double
            Select Case Pile_type
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRIVEN
                    Select Case sSoilType
                        Case 5
                            Return 0.0
                        Case 1
                            ' For driven piles, clay uses uplift index 0 (0.25 after the driven
                            ' setter). For other codes, FRSideShearMethod 4 selects index 3 (0.35)
                            ' and anything else selects index 1 (0.2).
                            Return UpResist(Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_AlphaMethod)
                        Case Else
                            If FRSideShearMethod = 4 Then
                                Return UpResist(Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_Norlund)
                            Else
                                Return UpResist(Pile_ResistaceFactorsAASHTO.TYPE_DRIVE_Uplift_Single_BetaMethod)
                            End If
                    End Select
                ' Drilled uplift reuses the drilled compression indices. For example, clay gives
                ' 0.35 after SetAASHTO_DrilledPile and 0.3 after the Caltrans variant.
                Case Pile_ResistaceFactorsAASHTO.TYPE_DRILLED
                    Select Case sSoilType
                        Case 5
                            Return UpResist(Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Rock)
                        Case 1
                            Return UpResist(Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Clay)
                        Case 4
                            Return UpResist(Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_IGM)
                        Case Else
                            Return UpResist(Pile_ResistaceFactorsAASHTO.TYPE_DRILL_AASHTO_Sand)
                    End Select
                Case Pile_ResistaceFactorsAASHTO.TYPE_MICROPILE
                    Select Case sSoilType
                        Case 5
                            Return UpResist(Pile_ResistaceFactorsAASHTO.TYPE_MICROPILE_AASHTO_Rock_BOND)
                        Case Else
                            Return UpResist(Pile_ResistaceFactorsAASHTO.TYPE_MICROPILE_AASHTO_Soil_BOND)
                    End Select
            End Select

        End Function


    End Class


End Module
End Namespace
