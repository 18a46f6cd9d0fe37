' Serializes a concrete section to XML and rebuilds arrays of sections from XML node lists.
' WriteConcreteSectionToXML opens one element per section and writes scalar properties as text
' child elements. It hands reinforcement sets, rebars, reinforcement layers, PRS and positioned
' steel beams to their own writers. ReadArrayXML needs a "Number" node to size the array before
' the "Concrete_Section" nodes it fills in order, and each of those nodes is parsed by
' ReadConcreteSectionXML. Option Strict Off lets numeric and boolean values reach
' WriteElementString through implicit string conversion.
Option Strict Off
Option Explicit On
Imports System.Xml
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Linq
Imports Clipper2Lib
Imports System.Runtime.InteropServices
Imports System.Text.Json

Namespace DEEPEX2014
Partial Public Module MOD_ConcreteSections
#Region "Concrete Sections"


    ''' <summary>
    ''' Class containing al properties of concrete beam and column sections
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class ConcreteSection



        '''<summary>
        '''Writes the Concrete Section to an XML-Writer object: x.
        '''Optionally id and Section Name can be specified for section identification using the id,GENNAME Parameters
        '''</summary>
        ''' <remarks></remarks>
        Public Sub WriteConcreteSectionToXML(ByRef x As Xml.XmlWriter, ByRef id As String, Optional ByRef GENNAME As String = "Concrete_Section")

            ' GENNAME defaults to "Concrete_Section", which is the only element name ReadArrayXML
            ' turns into a section. A section written under another name is skipped by that
            ' reader.
            x.WriteStartElement(GENNAME)
            x.WriteAttributeString("id", id)
            x.WriteElementString("Name", Name)
            x.WriteElementString("Section", Me.Section)
            x.WriteElementString("Type", Type)

            x.WriteElementString("Is_Beam", IsBeam)
            x.WriteElementString("Is_Column", IsColumn)
            x.WriteElementString("Section_close_to_edge", Section_close_to_edge)
            x.WriteElementString("Section_At_top_of_column", Section_At_top_of_column)
            ' The color is stored as its packed ARGB integer, so it is written as a single number.
            x.WriteElementString("MyColor", MyColor.ToArgb)
            x.WriteElementString("E", E)
            x.WriteElementString("Ixx", Ixx)
            x.WriteElementString("Iyy", Iyy)
            x.WriteElementString("A", A)
            x.WriteElementString("Tf", Tf)
            x.WriteElementString("Tw", Tw)
            x.WriteElementString("Bf", Bf)
            x.WriteElementString("Dinside", Dinside)

            x.WriteElementString("H", H)
            ' The four face reinforcement sets are written in a fixed order, top, bottom, left,
            ' right, each under its own element name with the "array" tag.
            WriteReinforcementSetsToXML(x, "RStop", "array", RStop)
            WriteReinforcementSetsToXML(x, "RSbot", "array", RSbot)
            WriteReinforcementSetsToXML(x, "RSleft", "array", RSleft)
            WriteReinforcementSetsToXML(x, "RSright", "array", RSright)

            x.WriteElementString("NbarsColumnRequired", NbarsColumnRequired)
            x.WriteElementString("N_stirrup_legs", N_stirrup_legs)
            x.WriteElementString("Theta", Theta)
            x.WriteElementString("Alpha", Alpha)
            x.WriteElementString("Position", Position)
            x.WriteElementString("reinf_pos", reinf_pos)
            x.WriteElementString("ReinforcementIsDefined", ReinforcementIsDefined)
            x.WriteElementString("UseMultipleLayers", UseMultipleLayers)
            x.WriteElementString("nLtop", nLtop)
            x.WriteElementString("nLbot", nLbot)
            x.WriteElementString("W", W)
            x.WriteElementString("Fc", Fc)
            x.WriteElementString("Fcd", Fcd)
            x.WriteElementString("Fy", Fy)
            x.WriteElementString("Fyd", Fyd)
            x.WriteElementString("Fall", Fall)
            x.WriteElementString("Fmax", Fmax)
            x.WriteElementString("Mmax", Mmax)
            x.WriteElementString("omega", omega)
            WriteRebarToXML(x, "shear", Rv, "Rv")
            x.WriteElementString("Sv", Sv)
            x.WriteElementString("Sh", Sh)
            x.WriteElementString("Sv_crit", Sv_crit)
            x.WriteElementString("Sh_crit", Sh_crit)
            x.WriteElementString("IsSpiral", IsSpiral)
            x.WriteElementString("Shear_Spacing", Shear_Spacing)
            x.WriteElementString("Shear_Spacing_Critical", Shear_Spacing_Critical)
            x.WriteElementString("ConcMatIndex", ConcMatIndex)
            x.WriteElementString("RebarMatIndex", RebarMatIndex)
            x.WriteElementString("TimberMatIndex", TimberMatIndex)
            x.WriteElementString("TreatAsSlab", TreatAsSlab)
            x.WriteElementString("UseUserRebars", UseUserRebars)
            x.WriteStartElement("UserRebars")
            x.WriteAttributeString("ID", "list")
            ' idx starts at -1 and is raised before each write, so the first user layer is written
            ' with index 0. For three layers the indices are 0, 1 and 2.
            Dim idx As Integer = -1
            For Each UserRebar As ReinforcementLayer In UserRebars
                idx = idx + 1
                WriteReinforcementLayerToXML(x, idx, UserRebar, "ReinforcementLayer")
            Next
            x.WriteEndElement()
            x.WriteElementString("Tsection_DefineSideBars", Tsection_DefineSideBars)
            WriteRebarToXML(x, "Tsection_RBside", Tsection_RBside, "Rebar_steel")
            x.WriteElementString("Tsection_RBspace", Tsection_RBspace)
            x.WriteElementString("Tsection_HasInnerFlangeReinf", Tsection_HasInnerFlangeReinf)
            WriteReinforcementLayerToXML(x, "obj", Tsection_InnerFlange, "Tsection_InnerFlange")
            x.WriteElementString("Tsection_UseWeb2ndLayer", Tsection_UseWeb2ndLayer)
            WriteReinforcementLayerToXML(x, "obj", Tsection_Web2ndLayer, "Tsection_Web2ndLayer")
            x.WriteElementString("HasSteelBeams", HasSteelBeams)
            ' The count written here equals the number of positioned steel beam elements written
            ' further down, which carry indices 0 to Count-1.
            x.WriteElementString("NoSteelBeams", SteelBMS.Count)
            x.WriteElementString("SteelSecHasConc", SteelSecHasConc)
            x.WriteElementString("UseGFRP", UseGFRP)
            x.WriteElementString("GFRPmatIndex", GFRPmatIndex)
            x.WriteElementString("UseSingleLayer", UseSingleLayer)
            PRS.WriteXML(x, "ALL")
            If Me.SteelBMS.Count > 0 Then
                ' Each beam is passed its loop index, so the beam elements appear in list order.
                For i As Integer = 0 To SteelBMS.Count - 1
                    WritePositionedSteelBeamToXML(SteelBMS(i), x, i)
                Next
            End If
            x.WriteElementString("UseSingleLayer", UseSingleLayer)
            x.WriteElementString("UseFiberReinforcement", UseFiberReinforcement)
            x.WriteElementString("fiberReinfPercent", fiberReinfPercent)
            x.WriteElementString("Fe3", Fe3)

            ' This closes the element opened under GENNAME, so every child write in this method
            ' has to come before it.
            x.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Reads an array of concrete sections from an XMLnodelist object: wn
        ''' </summary>
        ''' <param name="wn"></param>
        ''' <param name="C"></param>
        ''' <remarks></remarks>
        Public Shared Sub ReadArrayXML(ByRef wn As Xml.XmlNodeList, ByRef C() As ConcreteSection)
            ' iiii is the fill position in C. It starts at -1 so that the first section read lands
            ' at index 0.
            Dim iiii As Integer = -1
            Dim n As Integer
            ' C is cleared first, so a "Number" node has to come before any "Concrete_Section"
            ' node. If it does not, C is still Nothing when it is indexed.
            C = Nothing
            For Each element As XmlNode In wn
                Select Case element.LocalName
                    Case "Number"
                        ' The node text is converted to Integer implicitly, which Option Strict
                        ' Off allows.
                        n = element.InnerText
                        If n >= 0 Then
                            ' ReDim C(n) makes n+1 slots, indices 0 to n. For example, Number 3
                            ' gives four entries. A negative Number leaves C as Nothing, and a
                            ' second Number node reallocates C and drops the sections already
                            ' read.
                            ReDim C(n)
                        End If
                    Case "Concrete_Section"
                        iiii = iiii + 1
                        ' Each section is built with the 0 constructor argument and then filled
                        ' from its XML node.
                        C(iiii) = New ConcreteSection(0)
                        C(iiii).ReadConcreteSectionXML(element, 20)
                End Select
            Next

        End Sub
    End Class

#End Region

End Module
End Namespace
