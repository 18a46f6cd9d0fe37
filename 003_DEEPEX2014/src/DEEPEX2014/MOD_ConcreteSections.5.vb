' Fills an existing ConcreteSection from the child elements of one XML node, matching each child
' by its local name and converting its inner text into the matching field. Nested elements are
' passed to helper readers for reinforcement sets, rebars, reinforcement layers, prestress
' parameters and positioned steel beams. For files whose version number is 2.0 or lower,
' clearances are scaled as they are read and a few dimensions are scaled after the loop.
Option Explicit On
Imports DEEPEX


Namespace DEEPEX2014
Partial Module MOD_ConcreteSections


    Partial Public Class ConcreteSection


        ''' <summary>
        ''' Only elements present in xL are assigned, so any field without a matching child keeps
        ''' its current value. Unknown element names fall through the Select and are ignored. MyVER
        ''' defaults to 20.0, which means no scaling is applied.
        ''' </summary>
        Public Sub ReadConcreteSectionXML(ByRef xL As Xml.XmlNode, Optional ByVal MyVER As Double = 20.0)
            ' Any failed conversion, such as CDbl on non-numeric text, skips only the statement
            ' that failed and reading goes on. The field involved keeps its previous value.
            On Error Resume Next
            ' The steel beam list is emptied first so that reading into a reused section does not
            ' add beams on top of old ones. UserRebars, by contrast, is cleared only when a
            ' UserRebars element appears.
            Me.SteelBMS.Clear()
            Dim T As Xml.XmlNode
            Dim ConvertCM2M As Boolean = False
            ' For example, MyVER = 2.0 sets the flag, while the default 20.0 leaves it False. The
            ' comparison is inclusive, so every version up to and including 2.0 is scaled.
            If MyVER <= 2.0 Then ConvertCM2M = True
            ' Elements are handled in document order, so a later duplicate element overwrites an
            ' earlier one. The exceptions are PositionedSteelBeam and ReinforcementLayer entries,
            ' which are appended to lists.
            For Each T In xL.ChildNodes
                Select Case T.LocalName
                    Case "Name" : Name = T.InnerText
                    Case "Section" : Me.Section = T.InnerText
                    Case "Type" : Type = CInt(T.InnerText)
                    Case "Is_Beam" : IsBeam = CBool(T.InnerText)
                    Case "Is_Column" : IsColumn = CBool(T.InnerText)
                    Case "Section_close_to_edge" : Section_close_to_edge = CBool(T.InnerText)
                    Case "Section_At_top_of_column" : Section_At_top_of_column = CBool(T.InnerText)
                    ' The colour is stored as a single integer that is read back as a packed ARGB
                    ' value.
                    Case "MyColor" : Dim Ci As Integer = CInt(T.InnerText) : MyColor = Color.FromArgb(Ci)

                    Case "E" : E = CDbl(T.InnerText)
                    Case "Ixx" : Ixx = CDbl(T.InnerText)
                    Case "Iyy" : Iyy = CDbl(T.InnerText)
                    Case "Tf" : Tf = CDbl(T.InnerText)
                    Case "Tw" : Tw = CDbl(T.InnerText)
                    Case "Bf" : Bf = CDbl(T.InnerText)
                    Case "Bw" : Tw = CDbl(T.InnerText)
                    Case "Dinside" : Dinside = CDbl(T.InnerText)
                    Case "H" : H = CDbl(T.InnerText)
                    Case "D"
                    Case "A" : A = CDbl(T.InnerText)
                    ' The four side sets use the same reader, each passed the child nodes of its
                    ' own element and the array that receives them.
                    Case "RStop" : ReadReinforcementSetsFromXML(T.ChildNodes, RStop)
                    Case "RSbot" : ReadReinforcementSetsFromXML(T.ChildNodes, RSbot)
                    Case "RSleft" : ReadReinforcementSetsFromXML(T.ChildNodes, RSleft)
                    Case "RSright" : ReadReinforcementSetsFromXML(T.ChildNodes, RSright)
                    Case "NbarsColumnRequired" : NbarsColumnRequired = CInt(T.InnerText)
                    Case "N_stirrup_legs" : N_stirrup_legs = CDbl(T.InnerText)
                    Case "Theta" : Theta = CDbl(T.InnerText)
                    Case "Alpha" : Alpha = CDbl(T.InnerText)
                    Case "Position" : Position = CInt(T.InnerText)
                    Case "reinf_pos" : reinf_pos = CInt(T.InnerText)
                    Case "ReinforcementIsDefined" : ReinforcementIsDefined = CBool(T.InnerText)
                    Case "UseMultipleLayers" : UseMultipleLayers = CBool(T.InnerText)
                    Case "nLtop" : nLtop = CInt(T.InnerText)
                    Case "nLbot" : nLbot = CInt(T.InnerText)

                    ' Each clearance is written into element 0 of its side's set array, which is
                    ' created first if it is empty. With conversion on, a stored 5 becomes 0.5.
                    Case "Top_Clearance" : If RStop(0) Is Nothing Then RStop(0) = New ReinforcementSet
                        RStop(0).C = CDbl(T.InnerText) : If ConvertCM2M Then RStop(0).C *= 0.1
                    Case "Bottom_Clearance" : If RSbot(0) Is Nothing Then RSbot(0) = New ReinforcementSet
                        RSbot(0).C = CDbl(T.InnerText) : If ConvertCM2M Then RSbot(0).C *= 0.1
                    Case "Left_Clearance" : If RSleft(0) Is Nothing Then RSleft(0) = New ReinforcementSet
                        RSleft(0).C = CDbl(T.InnerText) : If ConvertCM2M Then RSleft(0).C *= 0.1
                    Case "Right_Clearance" : If RSright(0) Is Nothing Then RSright(0) = New ReinforcementSet
                        RSright(0).C = CDbl(T.InnerText) : If ConvertCM2M Then RSright(0).C *= 0.1

                    Case "W" : W = CDbl(T.InnerText)
                    Case "Fc" : Fc = CDbl(T.InnerText)
                    Case "Fcd" : Fcd = CDbl(T.InnerText)
                    Case "Fy" : Fy = CDbl(T.InnerText)
                    Case "Fyd" : Fyd = CDbl(T.InnerText)
                    Case "Fall" : Fall = CDbl(T.InnerText)
                    Case "Fmax" : Fmax = CDbl(T.InnerText)
                    Case "Mmax" : Mmax = CDbl(T.InnerText)
                    Case "omega" : omega = CDbl(T.InnerText)
                    Case "Rv" : ReadRebarXML(T, Rv)
                    Case "Sv" : Sv = CDbl(T.InnerText)
                    Case "Sh" : Sh = CDbl(T.InnerText)
                    Case "Sv_crit" : Sv_crit = CDbl(T.InnerText)
                    Case "Sh_crit" : Sh_crit = CDbl(T.InnerText)
                    Case "IsSpiral" : IsSpiral = CBool(T.InnerText)
                    Case "Shear_Spacing" : Shear_Spacing = CDbl(T.InnerText)
                    Case "Shear_Spacing_Critical" : Shear_Spacing_Critical = CDbl(T.InnerText)

                    Case "ConcMatIndex" : ConcMatIndex = CInt(T.InnerText)
                    Case "RebarMatIndex" : RebarMatIndex = CInt(T.InnerText)
                    Case "TimberMatIndex" : TimberMatIndex = CInt(T.InnerText)

                    Case "TreatAsSlab" : TreatAsSlab = CBool(T.InnerText)
                    Case "UseSingleLayer" : UseSingleLayer = CBool(T.InnerText)
                    Case "UseUserRebars" : UseUserRebars = CBool(T.InnerText)
                    ' Existing user layers are replaced by the layers listed here. Children with
                    ' other names are skipped.
                    Case "UserRebars" : Me.UserRebars.Clear()
                        For Each Tr As Xml.XmlNode In T.ChildNodes
                            Select Case Tr.LocalName
                                Case "ReinforcementLayer"
                                    Dim RL As ReinforcementLayer = New ReinforcementLayer
                                    ReadReinforcementLayerXML(Tr, RL)
                                    Me.UserRebars.Add(RL)
                            End Select
                        Next
                    Case "Tsection_DefineSideBars" : Tsection_DefineSideBars = CBool(T.InnerText)
                    Case "Tsection_RBside" : ReadRebarXML(T, Tsection_RBside)
                    Case "Tsection_RBspace" : Tsection_RBspace = CDbl(T.InnerText)
                    Case "Tsection_HasInnerFlangeReinf" : Tsection_HasInnerFlangeReinf = CBool(T.InnerText)
                    Case "Tsection_InnerFlange" : ReadReinforcementLayerXML(T, Tsection_InnerFlange)
                    Case "Tsection_UseWeb2ndLayer" : Tsection_UseWeb2ndLayer = CBool(T.InnerText)
                    Case "Tsection_Web2ndLayer" : ReadReinforcementLayerXML(T, Tsection_Web2ndLayer)
                    Case "HasSteelBeams" : HasSteelBeams = CBool(T.InnerText)
                    Case "NoSteelBeams"
                    Case "SteelSecHasConc" : SteelSecHasConc = CBool(T.InnerText)
                    Case "UseGFRP" : UseGFRP = CBool(T.InnerText)
                    Case "GFRPmatIndex" : GFRPmatIndex = CInt(T.InnerText)
                    ' Each occurrence builds a fresh PrestressParameters object, so any earlier
                    ' object is dropped rather than merged into.
                    Case "PrestressParameters" : PRS = New PrestressParameters : PRS.ReadXML(T.ChildNodes)
                    ' Every PositionedSteelBeam element adds one entry to SteelBMS, and the list
                    ' keeps them in document order.
                    Case "PositionedSteelBeam" : Dim P As PositionedSteelBeam = Nothing
                        ReadPositionedSteelBeamToXML(P, T) : Me.SteelBMS.Add(P)

                    Case "UseFiberReinforcement" : UseFiberReinforcement = CBool(T.InnerText)
                    Case "fiberReinfPercent" : fiberReinfPercent = CDbl(T.InnerText)
                    Case "Fe3" : Fe3 = CDbl(T.InnerText)

                End Select
            Next
            ' Scaling is done once after the loop so that it applies whatever the element order
            ' was. For example, Tf read as 0.3 becomes 30 and A read as 0.02 becomes 200. A field
            ' missing from the XML is still scaled, using the value it already held.
            If ConvertCM2M Then
                A *= 10000.0#
                Tf *= 100.0#
                Tw *= 100.0#
                Bf *= 100.0#
                H *= 100.0#
            End If
        End Sub


    End Class


End Module
End Namespace
