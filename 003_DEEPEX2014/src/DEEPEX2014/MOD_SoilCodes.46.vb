' Holds pile resistance-factor tables and the lookups built on them. Pile_ResistaceFactorsAASHTO
' fills an indexed list of factor rows (tip, side, uplift, group uplift) with fixed AASHTO 2012 or
' NBCC 2005 values for driven piles, drilled piles or micropiles. It picks a tip factor by pile
' and soil code, scales all rows by a common factor, and writes the list to XML and reads it back.
' EC7_GammaRD_Piles chooses a model factor from a ground-model code or a calculation-method code.
' EC7_PileResistanceFactorSet holds four Gamma combinations keyed by pile class, with two default
' tables. A loader has to run before Return_TipResist, because the row it returns depends on the
' layout that loader built.
Imports System.Xml
Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    Partial Class Pile_ResistaceFactorsAASHTO

        ''' <summary>
        ''' Maps a pile type and a soil code to a row of Sets and returns that row's tip factor.
        ''' Driven piles use row 6 for soil 5, row 0 for CLAY and row 3 otherwise. Drilled piles use
        ''' 3, 1, 2 (SAND) or 0. Micropiles use 1 for soil 5 and 0 otherwise. These rows only line
        ''' up with the layout of the matching loader; driven piles, for example, need seven rows. A
        ''' pile type outside 0 to 2 leaves the Select without a Return, so the function gives 0.
        ''' </summary>
        Public Function Return_TipResist(ByRef sSoilType As Integer, ByRef Pile_type As Integer) As Double
            Select Case Pile_type
                Case 0 'driven
                    Select Case sSoilType
                        Case 5 'rock
                            Return TipResist(6)
                        Case SoilType.CLAY
                            Return TipResist(0)
                        Case Else
                            Return TipResist(3)
                    End Select
                Case 1 'drilled
                    Select Case sSoilType
                        Case 5 'rock
                            Return TipResist(3)
                        Case SoilType.CLAY
                            Return TipResist(1)
                        Case SoilType.SAND
                            Return TipResist(2)
                        Case Else
                            Return TipResist(0)
                    End Select
                Case 2 'micropile
                    Select Case sSoilType
                        Case 5 'rock
                            Return TipResist(1)
                        Case Else
                            Return TipResist(0)
                    End Select
            End Select
        End Function

        Public Sub SetAASHTO_DrivenPile_2012()
            Dim nC As Integer
            Dim dX As Integer = 6
            ' RedimensionAll receives the highest index to be written, and the code then fills
            ' indices 0 to 6 directly. ReadFromXML passes the Combinations value to it in the same
            ' sense.
            RedimensionAll(dX)
            nC = 0
            Sets(nC).SideResist = 0.35
            ' TipResist(nC) reads the side factor written on the line above, so for rows 0 to 5
            ' the tip factor equals the side factor. SideResist has to be assigned first.
            Sets(nC).TipResist = SideResist(nC)


            nC = 1
            Sets(nC).SideResist = 0.25
            Sets(nC).TipResist = SideResist(nC)


            nC = 2
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = SideResist(nC)


            nC = 3
            Sets(nC).SideResist = 0.45
            Sets(nC).TipResist = SideResist(nC)


            nC = 4
            Sets(nC).SideResist = 0.3
            Sets(nC).TipResist = SideResist(nC)


            nC = 5
            Sets(nC).SideResist = 0.5
            Sets(nC).TipResist = SideResist(nC)


            ' Row 6 has no side factor, only a tip factor of 0.5. Return_TipResist sends driven
            ' piles on soil 5 to this row.
            nC = 6
            Sets(nC).SideResist = 0.0
            Sets(nC).TipResist = 0.5


            ' Uplift factors are filled in a second pass over the same rows. UpGroupResist is not
            ' assigned by this loader.
            nC = 0
            Sets(nC).UpResist = 0.25
            nC = 1
            Sets(nC).UpResist = 0.2
            nC = 2
            Sets(nC).UpResist = 0.3
            nC = 3
            Sets(nC).UpResist = 0.35
            nC = 4
            Sets(nC).UpResist = 0.25
            nC = 5
            Sets(nC).UpResist = 0.4
            nC = 6
            Sets(nC).UpResist = 0.6
        End Sub


        ''' <summary>
        ''' Builds four rows, 0 to 3, whose tip factors are given explicitly rather than copied from
        ''' the side factor. Rows are independent, so the order of assignment does not matter.
        ''' UpGroupResist is written only for rows 0 and 1.
        ''' </summary>
        Public Sub SetAASHTO_DrilledPile_2012()
            Dim nC As Integer
            Dim dX As Integer = 3
            RedimensionAll(dX)
            nC = 1
            Sets(nC).SideResist = 0.45
            Sets(nC).TipResist = 0.4
            Sets(nC).UpResist = 0.35
            Sets(nC).UpGroupResist = 0.45

            nC = 0
            Sets(nC).SideResist = 0.55
            Sets(nC).TipResist = 0.5
            Sets(nC).UpResist = 0.45
            Sets(nC).UpGroupResist = 0.45

            nC = 2
            Sets(nC).SideResist = 0.6
            Sets(nC).TipResist = 0.55
            Sets(nC).UpResist = 0.4

            nC = 3
            Sets(nC).SideResist = 0.55
            Sets(nC).TipResist = 0.5
            Sets(nC).UpResist = 0.4
        End Sub
        ''' <summary>
        ''' Builds two rows. Row 0 has a zero tip factor and row 1 a tip factor of 0.5.
        ''' Return_TipResist picks row 1 only for soil 5, so micropiles in any other soil get a zero
        ''' tip factor from this table.
        ''' </summary>
        Public Sub SetAASHTO_Micropile_2012()
            Dim nC As Integer
            Dim dX As Integer = 1
            RedimensionAll(dX)
            nC = 0
            Sets(nC).SideResist = 0.55
            Sets(nC).TipResist = 0.0
            Sets(nC).UpResist = 0.55
            Sets(nC).UpGroupResist = 0.5

            nC = 1
            Sets(nC).SideResist = 0.55
            Sets(nC).TipResist = 0.5
            Sets(nC).UpResist = 0.55
            Sets(nC).UpGroupResist = 0.5
        End Sub
        ''' <summary>
        ''' Same seven-row layout as the AASHTO driven table. Side and tip factors for rows 0 to 5
        ''' are all 0.4, row 6 keeps only a tip factor, and uplift is 0.3 except for 0.4 at row 6.
        ''' </summary>
        Public Sub SetCanadian_Driven_NBCC2005()
            Dim nC As Integer
            Dim dX As Integer = 6
            RedimensionAll(dX)
            nC = 0
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = SideResist(nC)
            nC = 1
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = SideResist(nC)
            nC = 2
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = SideResist(nC)
            nC = 3
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = SideResist(nC)
            nC = 4
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = SideResist(nC)
            nC = 5
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = SideResist(nC)

            nC = 6
            Sets(nC).SideResist = 0.0
            Sets(nC).TipResist = 0.4


            nC = 0
            Sets(nC).UpResist = 0.3
            nC = 1
            Sets(nC).UpResist = 0.3
            nC = 2
            Sets(nC).UpResist = 0.3
            nC = 3
            Sets(nC).UpResist = 0.3
            nC = 4
            Sets(nC).UpResist = 0.3
            nC = 5
            Sets(nC).UpResist = 0.3
            nC = 6
            Sets(nC).UpResist = 0.4
        End Sub


        ''' <summary>
        ''' Same four-row layout as the AASHTO drilled table, with every side and tip factor 0.4 and
        ''' uplift 0.3. Group uplift is written only for row 0 (0.3) and row 1 (0.4).
        ''' </summary>
        Public Sub SetCanadian_DrilledPile_NBCC2005()
            Dim nC As Integer
            Dim dX As Integer = 3
            RedimensionAll(dX)

            nC = 1
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = 0.4
            Sets(nC).UpResist = 0.3
            Sets(nC).UpGroupResist = 0.4


            nC = 0
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = 0.4
            Sets(nC).UpResist = 0.3
            Sets(nC).UpGroupResist = 0.3

            nC = 2
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = 0.4
            Sets(nC).UpResist = 0.3

            nC = 3
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = 0.4
            Sets(nC).UpResist = 0.3

        End Sub
        ''' <summary>
        ''' Mirrors the AASHTO micropile layout. Row 0 has no tip factor and row 1 has a tip factor
        ''' of 0.4.
        ''' </summary>
        Public Sub SetCANADIAN_Micropile_NBCC2005()


            Dim nC As Integer
            Dim dX As Integer = 1
            RedimensionAll(dX)
            nC = 0
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = 0.0
            Sets(nC).UpResist = 0.3
            Sets(nC).UpGroupResist = 0.3

            nC = 1
            Sets(nC).SideResist = 0.4
            Sets(nC).TipResist = 0.4
            Sets(nC).UpResist = 0.3
            Sets(nC).UpGroupResist = 0.3

        End Sub
        ''' <summary>
        ''' Writes a PileResistanceFactors element whose Combinations value is the highest row
        ''' index, not the count; ReadFromXML passes this value back to RedimensionAll. When Sets is
        ''' Nothing the value is -1 and no ResistanceFactors children follow.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As XmlWriter, Optional ByRef ID As String = "ALL")
            x.WriteStartElement("PileResistanceFactors")
            x.WriteAttributeString("ID", ID)
            Dim j As Integer = -1
            If Not Sets Is Nothing Then
                j = Sets.Count() - 1
            End If
            x.WriteElementString("Name", name)
            ' Rows above index CANADIAN_CASE_2_CRANE are not written, so a longer list is cut
            ' short in the output.
            If j > CANADIAN_CASE_2_CRANE Then j = CANADIAN_CASE_2_CRANE
            x.WriteElementString("Combinations", j)
            If j >= 0 Then
                For i As Integer = 0 To j
                    x.WriteStartElement("ResistanceFactors")
                    ' The ID attribute carries the row index, and ReadFromXML uses it to put the
                    ' values back at the same position.
                    x.WriteAttributeString("ID", i)
                    x.WriteElementString("TipResist", TipResist(i))
                    x.WriteElementString("SideResist", SideResist(i))
                    x.WriteElementString("UpResist", UpResist(i))
                    x.WriteElementString("UpGroupResist", UpGroupResist(i))
                    x.WriteEndElement() 'end ResistanceFactors
                Next
            End If
            x.WriteEndElement() 'end PileResistanceFactors
        End Sub

        ''' <summary>
        ''' Rebuilds Sets from an element written by WriteToXML. Sets is cleared first, so the list
        ''' must already exist when this is called.
        ''' </summary>
        Public Sub ReadFromXML(ByRef XL As XmlNode)
            Dim j As Integer
            Sets.Clear()
            For Each fChild As XmlNode In XL.ChildNodes
                Select Case fChild.LocalName
                    Case "Name"
                        name = fChild.InnerText
                    Case "Combinations"
                        j = CInt(fChild.InnerText)
                        ' A negative Combinations value, as written for an empty list, skips the
                        ' resize, so Sets stays empty until ResistanceFactors entries add rows.
                        If j >= 0 Then Me.RedimensionAll(j)
                    Case "ResistanceFactors"
                        ' Sets are appended only as far as needed to reach the position given by
                        ' the ID attribute, where the values go.
                        j = CInt(fChild.Attributes("ID").Value)
                        While Sets.Count <= j
                            Sets.Add(New Pile_ResistaceFactorsAASHTO_SET)
                        End While
                        For Each fsChild As XmlNode In fChild.ChildNodes
                            Select Case fsChild.LocalName
                                Case "TipResist"
                                    ' Any factor missing from a ResistanceFactors element keeps
                                    ' the value the row already held.
                                    Sets(j).TipResist = CDbl(fsChild.InnerText)
                                Case "SideResist"
                                    Sets(j).SideResist = CDbl(fsChild.InnerText)
                                Case "UpResist"
                                    Sets(j).UpResist = CDbl(fsChild.InnerText)
                                Case "UpGroupResist"
                                    Sets(j).UpGroupResist = CDbl(fsChild.InnerText)
                            End Select
                        Next
                End Select
            Next
            ' Pruning only happens when there are more than seven rows. Walking from the end down
            ' to index 5 removes every row whose four factors are all zero, and going backwards
            ' keeps the indices not yet visited valid after RemoveAt. Rows 0 to 4 are never
            ' removed. Example: ten rows where rows 7, 8 and 9 are all zero leave seven rows.
            If Sets.Count > 7 Then
                'old version
                For i As Integer = Sets.Count - 1 To 5 Step -1
                    If Sets(i).SideResist = 0 And Sets(i).TipResist = 0 And Sets(i).UpResist = 0 And Sets(i).UpGroupResist = 0 Then
                        Sets.RemoveAt(i)
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Scales every factor of every list element by phi. A list that is Nothing is ignored.
        ''' </summary>
        Public Shared Sub AdjustListFactors(ByRef L As List(Of Pile_ResistaceFactorsAASHTO), ByRef phi As Double)
            If L Is Nothing Then Exit Sub
            For i As Integer = 0 To L.Count - 1
                L(i).AdjustFactors(phi)
            Next
        End Sub
        ''' <summary>
        ''' Multiplies the four factors of each row in place, so repeated calls compound. Example: a
        ''' side factor of 0.4 scaled twice by 0.5 becomes 0.1.
        ''' </summary>
        Public Sub AdjustFactors(ByRef phi As Double)
            For Each F As Pile_ResistaceFactorsAASHTO_SET In Sets
                F.MultiplyBy(phi)
            Next
        End Sub
        ''' <summary>
        ''' This accessor and the three below it index Sets directly, so n must be a valid row of
        ''' the loaded layout.
        ''' </summary>
        Public Function TipResist(ByVal n As Integer) As Double
            Return Sets(n).TipResist
        End Function

        Public Function SideResist(ByVal n As Integer) As Double
            Return Sets(n).SideResist
        End Function

        Public Function UpResist(ByVal n As Integer) As Double
            Return Sets(n).UpResist
        End Function

        Public Function UpGroupResist(ByVal n As Integer) As Double
            Return Sets(n).UpGroupResist
        End Function
    End Class

    ''' <summary>
    ''' One row of factors. Clone copies the four Double fields, so the copy changes independently
    ''' of the original.
    ''' </summary>
    Class Pile_ResistaceFactorsAASHTO_SET
        Public TipResist As Double
        Public SideResist As Double
        Public UpResist As Double
        Public UpGroupResist As Double

        Public Function Clone() As Pile_ResistaceFactorsAASHTO_SET
            Dim F As New Pile_ResistaceFactorsAASHTO_SET
            F.TipResist = TipResist
            F.SideResist = SideResist
            F.UpResist = UpResist
            F.UpGroupResist = UpGroupResist
            Return F
        End Function

        ''' <summary>
        ''' AdjustFactors calls this to scale the row in place.
        ''' </summary>
        Public Sub MultiplyBy(ByRef m As Double)
            TipResist *= m
            SideResist *= m
            UpResist *= m
            UpGroupResist *= m
        End Sub

    End Class

    ''' <summary>
    ''' The default factors are instance fields, so each copy can be edited on its own. The Integer
    ''' constants select which field the lookups return.
    ''' </summary>
    Public Class EC7_GammaRD_Piles
        Public GroundModel_UltimateLoadTests As Double = 1.15
        Public GroundModel_ExtensiveExp As Double = 1.3
        Public GroundModel_ServiceLoadTest As Double = 1.35
        Public GroundModel_NoLoadTestsComp As Double = 1.55

        Public Const Ground_UltimateLoadTests As Integer = 0
        Public Const Ground_ExtensiveExp As Integer = 1
        ''' <summary>
        ''' Shares the value 1 with Ground_ExtensiveExp, and ReturnGroundModelTypeFactor maps 1 to
        ''' GroundModel_ExtensiveExp.
        ''' </summary>
        Public Const Ground_ServiceLoadTest As Integer = 1
        Public Const Ground_NoLoadTests As Integer = 2


        Public ModelPile_Menard_Comp As Double = 1.15
        Public ModelPile_CPT_Comp As Double = 1.15
        Public ModelPile_SoilProp_Comp As Double = 1.2
        Public ModelPile_Menard_Tension As Double = 1.4
        Public ModelPile_CPT_Tension As Double = 1.1
        Public ModelPile_SoilProp_Tension As Double = 1.2
        Public ModelFactorForUltPileTests As Double = 0.9
        Public Const Model_SoilProp As Integer = 0
        Public Const Model_Menard As Integer = 2
        Public Const Model_CPT As Integer = 1

        ''' <summary>
        ''' When UseModelPile is True, the result comes from the GroundModel code alone. Otherwise
        ''' it comes from ModelPileType, IsTension and UseUltLoadTests. The arguments of the path
        ''' not taken are ignored.
        ''' </summary>
        Public Function ReturnGammaRD(ByRef UseModelPile As Boolean, ByRef GroundModel As Integer, ByRef ModelPileType As Integer, _
                              ByVal UseUltLoadTests As Boolean, ByRef IsTension As Boolean) As Double

            If UseModelPile = True Then
                Return ReturnGroundModelTypeFactor(GroundModel)
            Else
                Return ReturnModelPileTypeFactor(ModelPileType, IsTension, UseUltLoadTests)
            End If
        End Function
        ''' <summary>
        ''' Code 0 returns GroundModel_UltimateLoadTests and code 1 returns
        ''' GroundModel_ExtensiveExp. Any other value returns GroundModel_NoLoadTestsComp, which is
        ''' 1.55 by default.
        ''' </summary>
        Public Function ReturnGroundModelTypeFactor(ByRef TYPE As Integer) As Double
            Select Case TYPE
                Case Ground_UltimateLoadTests
                    Return GroundModel_UltimateLoadTests
                Case Ground_ExtensiveExp
                    Return GroundModel_ExtensiveExp
                Case Else
                    Return GroundModel_NoLoadTestsComp
            End Select
        End Function
        ''' <summary>
        ''' Picks the tension or compression field for the method code and multiplies it by 0.9 when
        ''' an ultimate test is conducted, otherwise by 1. Example: CPT in tension with a test gives
        ''' 1.1 × 0.9 = 0.99. Codes other than 0, 1 and 2 fall back to the soil-property fields.
        ''' </summary>
        Public Function ReturnModelPileTypeFactor(ByRef TYPE As Integer, ByVal IsTension As Boolean, Optional UltimateTestIsConducted As Boolean = False) As Double
            Dim ML As Double = 1
            If UltimateTestIsConducted = True Then ML = 0.9

            Select Case TYPE

                Case Model_Menard
                    If IsTension = True Then
                        Return ModelPile_Menard_Tension * ML
                    Else
                        Return ModelPile_Menard_Comp * ML
                    End If
                Case Model_CPT
                    If IsTension = True Then
                        Return ModelPile_CPT_Tension * ML
                    Else
                        Return ModelPile_CPT_Comp * ML
                    End If
                Case Model_SoilProp
                    If IsTension = True Then
                        Return ModelPile_SoilProp_Tension * ML
                    Else
                        Return ModelPile_SoilProp_Comp * ML
                    End If
                Case Else
                    If IsTension = True Then
                        Return ModelPile_SoilProp_Tension * ML
                    Else
                        Return ModelPile_SoilProp_Comp * ML
                    End If

            End Select
        End Function

        ''' <summary>
        ''' MemberwiseClone copies every field, and all instance fields here are Double, so the copy
        ''' does not depend on the original.
        ''' </summary>
        Public Function Clone() As EC7_GammaRD_Piles
            Dim M As New EC7_GammaRD_Piles
            M = Me.MemberwiseClone
            Return M
        End Function

    End Class

    Public Class EC7_PileResistanceFactorSet

        Public FullDisplacementPiles As New PileRComb
        Public PartialDisplacementPiles As New PileRComb
        Public ReplacementPiles As New PileRComb
        Public OtherPiles As New PileRComb
        ''' <summary>
        ''' Records which default table was loaded last: 0 matches GroundModel and 1 matches
        ''' ModelType.
        ''' </summary>
        Public Type As Integer = 0
        Public Const GroundModel As Integer = 0
        Public Const ModelType As Integer = 1
        Public Const PILE_TYPE_FULLDISPLACEMENT As Integer = 0
        Public Const PILE_TYPE_PARTIALDISP As Integer = 1
        Public Const PILE_TYPE_REPLACEMENT As Integer = 2
        Public Const PILE_TYPE_OTHER As Integer = 3

        ''' <summary>
        ''' Sets Type to 0 and fills all four classes. GammaB rises from full displacement to other
        ''' piles: 1.2, 1.3, 1.4, 1.5.
        ''' </summary>
        Public Sub SetDefaultEC7_2023_GroundModel()
            Type = 0
            FullDisplacementPiles.GammaB = 1.2
            FullDisplacementPiles.GammaS = 1.05
            FullDisplacementPiles.GammaT = 1.1
            FullDisplacementPiles.GammaST = 1.2

            PartialDisplacementPiles.GammaB = 1.3
            PartialDisplacementPiles.GammaS = 1.1
            PartialDisplacementPiles.GammaT = 1.2
            PartialDisplacementPiles.GammaST = 1.25

            ReplacementPiles.GammaB = 1.4
            ReplacementPiles.GammaS = 1.15
            ReplacementPiles.GammaT = 1.3
            ReplacementPiles.GammaST = 1.3

            OtherPiles.GammaB = 1.5
            OtherPiles.GammaS = 1.25
            OtherPiles.GammaT = 1.4
            OtherPiles.GammaST = 1.5
        End Sub
        ''' <summary>
        ''' Sets Type to 1. Here GammaB is 1.2 for the first three classes and 1.35 for other piles.
        ''' </summary>
        Public Sub SetDefaultEC7_2023_ModelPile()
            Type = 1
            FullDisplacementPiles.GammaB = 1.2
            FullDisplacementPiles.GammaS = 1.0
            FullDisplacementPiles.GammaT = 1.1
            FullDisplacementPiles.GammaST = 1.15

            PartialDisplacementPiles.GammaB = 1.2
            PartialDisplacementPiles.GammaS = 1.1
            PartialDisplacementPiles.GammaT = 1.2
            PartialDisplacementPiles.GammaST = 1.15

            ReplacementPiles.GammaB = 1.2
            ReplacementPiles.GammaS = 1.0
            ReplacementPiles.GammaT = 1.1
            ReplacementPiles.GammaST = 1.15

            OtherPiles.GammaB = 1.35
            OtherPiles.GammaS = 1.25
            OtherPiles.GammaT = 1.3
            OtherPiles.GammaST = 1.4
        End Sub

        ''' <summary>
        ''' MemberwiseClone copies field values without calling PileRComb.Clone, so any
        ''' reference-typed field ends up shared between the clone and the original.
        ''' </summary>
        Public Function Clone() As EC7_PileResistanceFactorSet
            Dim P As New EC7_PileResistanceFactorSet
            P = Me.MemberwiseClone
            Return P
        End Function
        ''' <summary>
        ''' Codes 0 to 2 select their own combination. Any other code, not only PILE_TYPE_OTHER,
        ''' gets OtherPiles.
        ''' </summary>
        Public Function ReturnCombBasedOnPileType(ByRef PILE_TYPE As Integer) As PileRComb
            Select Case PILE_TYPE
                Case PILE_TYPE_FULLDISPLACEMENT
                    Return FullDisplacementPiles.Clone
                Case PILE_TYPE_PARTIALDISP
                    Return PartialDisplacementPiles.Clone
                Case PILE_TYPE_REPLACEMENT
                    Return ReplacementPiles.Clone
                Case Else
                    'PILE_TYPE_OTHER
                    Return OtherPiles.Clone

            End Select
        End Function

    End Class

End Module
End Namespace
