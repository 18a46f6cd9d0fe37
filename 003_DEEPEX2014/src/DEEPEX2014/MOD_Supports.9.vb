' Copies one support's saved settings from a list of XML elements into the fields of this Support
' object, one element at a time. Each element is matched by its local name, and unknown names are
' skipped. The "StageParameters" element first sizes the per-stage arrays and then fills them
' stage by stage. The soil reinforcement list is then padded so it has at least as many entries as
' IsActive has slots. Fields whose element is absent keep whatever value they already had.
Option Explicit On

Imports System.Windows.Forms
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_Supports

    Partial Public Class Support


        ''' <summary>
        ''' The loop sets only fields that have a matching element, so a caller that wants a full
        ''' reset must start from a new object. The order of elements matters only where noted
        ''' below.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)

            For Each n As XmlNode In wn
                ' Names are compared case-sensitively by Select Case, so an element named "tag"
                ' instead of "Tag" falls through and is ignored without error.
                Select Case n.LocalName
                    Case "Tag"
                        Me.Tag = n.InnerText
                    Case "Angle"
                        Me.Angle = n.InnerText
                    Case "AnglePlane"
                        Me.AnglePlane = n.InnerText
                    Case "AllowAutoLength"
                        ' This runs before any "StageParameters" element that follows it. The
                        ' ReDim Preserve of AutoLength under "nStages" keeps entries read here up
                        ' to the new bound.
                        ReadBooleanArrayFromXML(n, Me.AutoLength)
                    ' Fields assigned straight from InnerText rely on implicit conversion from
                    ' String, so text that cannot convert to the field's type raises an exception
                    ' here rather than being skipped.
                    Case "AllowTension" : Me.AllowTension = n.InnerText
                    Case "StrutSectionType"
                        ' CInt, CBool and CDbl parse the text with the current culture, so a file
                        ' written with a different decimal separator can fail or read a different
                        ' number. CInt rounds fractional text, for example "3.7" gives 4.
                        Me.StrutSectionType = CInt(n.InnerText)
                    Case "ReleaseSlabVerticalEnds" : Me.ReleaseSlabVerticalEnds = CBool(n.InnerText)
                    Case "ReleaseEndReaction" : Me.ReleaseEndReaction = n.InnerText
                    Case "EA" : Me.EA = n.InnerText
                    Case "EI" : Me.EI = n.InnerText
                    Case "ename" : Me.ename = n.InnerText
                    Case "BaseSpringMethod" : Me.BaseSpringMethod = n.InnerText
                    Case "BaseSubgradeReaction" : Me.BaseSubgradeReaction = n.InnerText
                    ' FSP_MAX and FSP_MIN are assigned without Me and are written as they stand.
                    Case "FSP_MAX" : FSP_MAX = n.InnerText
                    Case "FSP_MIN" : FSP_MIN = n.InnerText
                    Case "Index" : Me.Index = n.InnerText
                    Case "IsPile" : Me.IsPile = n.InnerText
                    Case "IsPermanent" : Me.IsPermanent = n.InnerText
                    Case "IsSlave" : Me.IsSlave = n.InnerText
                    Case "IsHelicalAnchor" : Me.IsHelicalAnchor = n.InnerText

                    Case "kROT" : Me.kROT = n.InnerText
                    Case "kT" : Me.kT = n.InnerText
                    Case "Kx" : Me.Kx = n.InnerText
                    Case "Lfix" : Me.Lfix = n.InnerText
                    Case "Lfree" : Me.Lfree = n.InnerText
                    Case "LuH" : Me.LuH = n.InnerText
                    Case "LuV" : Me.LuV = n.InnerText
                    Case "Rmax" : Me.Rmax = n.InnerText
                    Case "Rmin" : Me.Rmin = n.InnerText
                    Case "S" : Me.S = n.InnerText
                    Case "Type" : Me.Type = n.InnerText
                    Case "UseCustomUnbraced" : Me.UseCustomUnbraced = n.InnerText
                    Case "UseElastoPlastic" : Me.UseElastoPlastic = n.InnerText
                    Case "WallIndex" : Me.WallIndex = CInt(n.InnerText)
                    Case "WallIndexEnd" : Me.WallIndexEnd = CInt(n.InnerText)
                    Case "X" : Me.X = n.InnerText
                    Case "Z" : Me.Z = n.InnerText
                    Case "Rfix" : Me.Rfix = n.InnerText
                    Case "MomentEffective" : Me.MomentEffective = n.InnerText
                    Case "WaleBeamIndex" : Me.WaleBeamIndex = CInt(n.InnerText)
                    Case "WaleBeamIndexEnd" : Me.WaleBeamIndexEnd = CInt(n.InnerText)
                    Case "MatIndex" : Me.MatIndex = CInt(n.InnerText)
                    Case "UseMaterialStiff" : Me.UseMaterialStiff = CBool(n.InnerText)
                    Case "MatType" : Me.MatType = CInt(n.InnerText)
                    Case "ELPL_stiff" : Me.ELPL_stiff = CDbl(n.InnerText)
                    Case "Position" : Me.Position = CInt(n.InnerText)
                    Case "IsConnectedToHeelBlock"
                        Me.IsConnectedToHeelBlock = CBool(n.InnerText)
                    Case "HeelBlockConnectionIndex"
                        Me.HeelBlockConnectionIndex = CInt(n.InnerText)
                    Case "BetaTemp" : Me.BetaTemp = CDbl(n.InnerText)
                    Case "AdjustStiffness" : Me.AdjustStiffness = CBool(n.InnerText)
                    Case "StiffAdjustPercent" : Me.StiffAdjustPercent = CDbl(n.InnerText)
                    Case "SharedSupportIndex" : Me.SharedSupportIndex = CInt(n.InnerText)
                    Case "ShareReactionload" : Me.ShareReactionload = CBool(n.InnerText)
                    Case "MinEccentricity" : Me.MinEccentricity = CDbl(n.InnerText)
                    Case "MinEccentricityY" : Me.MinEccentricityY = CDbl(n.InnerText)
                    Case "IncludeSecondaryPY" : Me.IncludeSecondaryPY = CBool(n.InnerText)
                    Case "MSE_ConnectionStrengthType" : Me.MSE_ConnectionStrengthType = CInt(n.InnerText)
                    Case "MSE_ConnectionPercent" : Me.MSE_ConnectionPercent = CDbl(n.InnerText)
                    Case "MSE_ConnectionStrengthUser" : Me.MSE_ConnectionStrengthUser = CDbl(n.InnerText)

                    ' Inside this element, "nStages" must come before any "StageParameter" child,
                    ' because the arrays are sized only there.
                    Case "StageParameters"
                        ' Starting at -1 makes the first "StageParameter" fill index 0, the second
                        ' index 1, and so on in document order.
                        Dim i As Integer = -1
                        For Each ns As XmlNode In n.ChildNodes
                            Select Case ns.LocalName
                                Case "nStages"
                                    ' The bound NS_ is an upper index, not a count. For example,
                                    ' nStages 3 sizes each array to indices 0 to 3, which is four
                                    ' slots. More than NS_+1 "StageParameter" children would index
                                    ' past the end and throw.
                                    Dim NS_ As Integer = CInt(ns.InnerText)
                                    ' IsActive is redimensioned without Preserve, so all its
                                    ' earlier values are cleared to False before stage data is
                                    ' read. The arrays after it keep their existing elements up to
                                    ' the new bound.
                                    ReDim Me.IsActive(NS_)
                                    ' With Preserve, an array that grows keeps its old entries and
                                    ' gets default values in the new slots. An array that shrinks
                                    ' loses entries above NS_.
                                    ReDim Preserve Me.AutoLength(NS_)
                                    ReDim Preserve Me.Fx(NS_)
                                    ReDim Preserve Me.FxBasic(NS_)
                                    ReDim Preserve Me.RmaxDYNAMIC(NS_)
                                    ReDim Preserve Me.RminDYNAMIC(NS_)
                                    ReDim Preserve Me.FxST(NS_)
                                    ReDim Preserve Me.FxEND(NS_)
                                    ReDim Preserve Me.Prestress(NS_)
                                    ReDim Preserve Me.IsActive(NS_)
                                    ReDim Preserve Me.IsFixedatEnd(NS_)
                                    ReDim Preserve Me.IsFixedatWall(NS_)
                                    ReDim Preserve Me.IsPrestressed(NS_)
                                    ReDim Preserve Me.Pall(NS_)
                                    ReDim Preserve Me.Pthermal(NS_)
                                    ReDim Preserve Me.PallGEO(NS_)
                                    ReDim Preserve Me.PallSTR(NS_)
                                    ReDim Preserve Me.Prestress(NS_)
                                    ReDim Preserve Me.Pult(NS_)
                                    ReDim Preserve Me.PultGEO(NS_)
                                    ReDim Preserve Me.PultSTR(NS_)
                                    ReDim Preserve Me.ResultsExist(NS_)
                                    ReDim Preserve Me.StressCheck(NS_)
                                    ReDim Preserve Me.wL(NS_)
                                    ReDim Preserve Me.ThermalE(NS_)
                                    ReDim Preserve Me.TreatSlabAsPlug(NS_)
                                    ReDim Preserve Me.PaccidentH(NS_)
                                    ReDim Preserve Me.PaccidentY(NS_)
                                    ReDim Preserve Me.Temperature(NS_)

                                ' Each stage element advances the shared index i once, even if it
                                ' has no recognised children. That keeps later stages aligned with
                                ' their position in the file.
                                Case "StageParameter" : i += 1
                                    For Each ns1 As XmlNode In ns.ChildNodes
                                        Select Case ns1.LocalName
                                            ' A child missing from a stage leaves that slot at its
                                            ' current value. For a slot newly added by the resize,
                                            ' that is False or 0.
                                            Case "AutoLength" : Me.AutoLength(i) = CBool(ns1.InnerText)
                                            Case "Fx" : Me.Fx(i) = CDbl(ns1.InnerText)
                                            Case "FxBasic" : Me.FxBasic(i) = CDbl(ns1.InnerText)
                                            Case "FxST" : Me.FxST(i) = CDbl(ns1.InnerText)
                                            Case "FxEND" : Me.FxEND(i) = CDbl(ns1.InnerText)
                                            Case "Prestress" : Me.Prestress(i) = CDbl(ns1.InnerText)
                                            Case "IsActive" : Me.IsActive(i) = CBool(ns1.InnerText)
                                            Case "IsFixedatEnd" : Me.IsFixedatEnd(i) = CBool(ns1.InnerText)
                                            Case "IsFixedatWall" : Me.IsFixedatWall(i) = CBool(ns1.InnerText)
                                            Case "IsPrestressed" : Me.IsPrestressed(i) = CBool(ns1.InnerText)
                                            Case "Pall" : Me.Pall(i) = CDbl(ns1.InnerText)
                                            Case "Pthermal" : Me.Pthermal(i) = CDbl(ns1.InnerText)
                                            Case "PallGEO" : Me.PallGEO(i) = CDbl(ns1.InnerText)
                                            Case "PallSTR" : Me.PallSTR(i) = CDbl(ns1.InnerText)
                                            Case "Pult" : Me.Pult(i) = CDbl(ns1.InnerText)
                                            Case "PultGEO" : Me.PultGEO(i) = CDbl(ns1.InnerText)
                                            Case "PultSTR" : Me.PultSTR(i) = CDbl(ns1.InnerText)
                                            Case "ResultsExist" : Me.ResultsExist(i) = CBool(ns1.InnerText)
                                            Case "StressCheck" : Me.StressCheck(i) = CDbl(ns1.InnerText)
                                            Case "wL" : Me.wL(i) = CDbl(ns1.InnerText)
                                            Case "ThermalE" : Me.ThermalE(i) = CDbl(ns1.InnerText)
                                            Case "TreatSlabAsPlug" : Me.TreatSlabAsPlug(i) = CBool(ns1.InnerText)
                                            Case "PaccidentH" : Me.PaccidentH(i) = CDbl(ns1.InnerText)
                                            Case "PaccidentY" : Me.PaccidentY(i) = CDbl(ns1.InnerText)
                                            Case "Temperature" : Me.Temperature(i) = CDbl(ns1.InnerText)

                                        End Select
                                    Next
                            End Select
                        Next

                    ' Each element of this name builds a fresh entry from its own children and
                    ' appends it. The list is not cleared first, so entries already present stay
                    ' ahead of the ones read here.
                    Case "SoilReinfStageParam"
                        Dim srsp As New SoilReinforcementStageParameters
                        srsp.ReadXML(n.ChildNodes)
                        Me.SoilReinfStageParam.Add(srsp)

                    Case "FootingPile"
                        ' The whole node is passed rather than its children, unlike the soil
                        ' reinforcement case above. MyPile must already exist, because it is not
                        ' created here.
                        Me.MyPile.ReadFromXML(n)


                End Select
            Next

            ' IsActive must be allocated at this point, either by "nStages" or before the call. A
            ' Nothing array makes GetUpperBound throw, and the padding below is measured against
            ' its upper index.
            Dim ni As Integer = Me.IsActive.GetUpperBound(0)
            ' A list that is already longer than ni+1 is left as it is; only a shorter list is
            ' extended.
            If Me.SoilReinfStageParam.Count - 1 < ni Then
                ' The loop runs from Count to ni inclusive. For example, Count 2 and ni 3 run
                ' 2 to 3 and add two default entries.
                For i As Integer = Me.SoilReinfStageParam.Count To ni
                    ' Each padded entry uses the parameterless constructor, so stages without
                    ' saved soil reinforcement data get default settings rather than being absent
                    ' from the list.
                    Me.SoilReinfStageParam.Add(New SoilReinforcementStageParameters)
                Next
            End If


        End Sub


    End Class

End Module
End Namespace
