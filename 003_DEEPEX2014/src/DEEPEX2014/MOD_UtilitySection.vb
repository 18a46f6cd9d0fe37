' Utility sections pair a kind code, a material name and a SteelBeam with a string tag, and this
' module copies them, saves them to XML, finds them by tag and works out their weight. Tags come
' from a shared counter that GetNextTag increments before each use. WriteXMLlist saves that
' counter ahead of the items and ReadXMLlist restores it, so tags issued after a load continue
' from the saved value.
Imports System.Xml
Imports DEEPEX2014.MOD_STEELBEAMS
Imports DEEPEX2014.MOD_3D_PROJECT
Imports DEEPEX2014.MOD_HDPE_MATERIALS
Imports DEEPEX2014.MOD_DESIGNSECTIONCLASS

Namespace DEEPEX2014
Public Module MOD_UtilitySection

    Public Class UtilitySection
        Public TYPE As Integer = 0        '0 -> Steel Pipe    1-> HDPE Solid Wall    2 -> HDPE Corrugated Wall
        Public MATERIAL_NAME As String = ""
        Public BM As SteelBeam
        Public TAG As String = ""

        'ID COUNTERS
        Public Shared NextTagCounter As Integer = -1


        ''' <summary>
        ''' With SetTag False, TAG stays empty, so Clone and ReadXMLlist can build instances without
        ''' using up counter values.
        ''' </summary>
        Public Sub New(Optional SetTag As Boolean = False)
            BM.Type = 1
            If SetTag = True Then TAG = GetNextTag()
        End Sub

        ''' <summary>
        ''' Tags are copied, so each copy carries its original's tag and ReturnFromTag finds the
        ''' counterpart in the copied list.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of UtilitySection)) As List(Of UtilitySection)
            Dim Li As New List(Of UtilitySection)
            For Each P In L
                Li.Add(P.Clone(True))
            Next
            Return Li
        End Function
        Public Function Clone(OptCopyTags As Boolean) As UtilitySection
            Dim P = New UtilitySection(False)
            P.TYPE = Me.TYPE
            P.MATERIAL_NAME = Me.MATERIAL_NAME
            P.BM = Me.BM
            If OptCopyTags = True Then P.TAG = Me.TAG
            Return P
        End Function

        ''' <summary>
        ''' The counter starts at -1, so the first call returns "UTLSEC_0" and the next "UTLSEC_1".
        ''' </summary>
        Public Shared Function GetNextTag() As String
            NextTagCounter = NextTagCounter + 1
            Return "UTLSEC_" & NextTagCounter
        End Function

        '------------------ XML ----------------------
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "UtilitySection")
            ' The ID attribute is written for each item but ReadXML never reads it back.
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("TYPE", TYPE)
            w.WriteElementString("MATERIAL_NAME", MATERIAL_NAME)
            w.WriteElementString("TAG", TAG)
            '---->STEELBEAM
            WriteSteelBeamToXML(BM, w, "Beam", "BM")
            '-----------------------------------------
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the element's child nodes. Unknown names are skipped, and missing elements keep
        ''' the constructor defaults. TYPE text is converted implicitly to Integer, so non-numeric
        ''' text fails here.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each k As XmlNode In wn
                Select Case k.LocalName
                    Case Is = "TYPE"
                        TYPE = k.InnerText
                    Case Is = "MATERIAL_NAME"
                        MATERIAL_NAME = k.InnerText
                    Case Is = "TAG"
                        TAG = k.InnerText
                    Case Is = "BM"
                        Call ReadSteelBeamFromXML(BM, k)
                End Select
            Next
        End Sub

        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of UtilitySection), Optional ByRef GenName As String = "UtilitySectionList")
            w.WriteStartElement(GenName)
            w.WriteAttributeString("ID", "List")
            ' Written before the items so a load restores the counter together with the list.
            w.WriteElementString("NextTagCounter", NextTagCounter)
            If L Is Nothing = False Then
                ' Starts at -1 so items get IDs 0, 1, 2 in list order.
                Dim count As Integer = -1
                For Each p In L
                    count = count + 1
                    p.WriteToXML(w, count, "UtilitySection")
                Next
            End If
            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of UtilitySection))
            ' L is ByRef and is replaced, not appended to, so the caller's variable ends up
            ' holding only the items read here.
            L = New List(Of UtilitySection)

            For Each k As XmlNode In wn
                Select Case k.LocalName
                    Case Is = "NextTagCounter"
                        NextTagCounter = CInt(k.InnerText)
                    Case Is = "UtilitySection"
                        Dim d As New UtilitySection(False)
                        d.ReadXML(k.ChildNodes)
                        L.Add(d)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Returns the first item whose tag matches, or Nothing for a null list or no match.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of UtilitySection), ByRef TAG_TO_MATCH As String) As UtilitySection
            If L Is Nothing Then Return Nothing
            For Each b In L
                If b.TAG = TAG_TO_MATCH Then Return b
            Next
            Return Nothing
        End Function
        Public Shared Function ReturnFromTag(ByRef L() As UtilitySection, ByRef TAG_TO_MATCH As String) As UtilitySection
            If L Is Nothing Then Return Nothing
            For Each b In L
                If b.TAG = TAG_TO_MATCH Then Return b
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns -1 both for a null list and for no match.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef L As List(Of UtilitySection), ByRef TAG_TO_MATCH As String) As Integer
            If L Is Nothing Then Return -1
            For i = 0 To L.Count - 1
                If L.Item(i).TAG = TAG_TO_MATCH Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Weight per length is beam area times unit weight, divided by a length conversion
        ''' squared.
        ''' </summary>
        Public Function ReturnWeight(ByRef P3 As Project3D_Deep) As Double
            Dim A As Double = Me.BM.A
            Dim g1 As Double
            ' Only codes 0 and 1 set g1. For any other code it stays 0 and the result is 0.
            Select Case Me.TYPE
                Case Is = 0
                    g1 = P3.Steel(0).g
                Case Is = 1
                    Dim id = HDPE_Material.ReturnIndexFromTag(P3.HPDE_Materials, Me.MATERIAL_NAME)
                    If id >= 0 Then
                        g1 = P3.HPDE_Materials(id).g
                    Else
                        Dim Sect1 As DesignSection = P3.DesignSections(0)
                        ' With no HDPE material matching MATERIAL_NAME, this uses 0.95 times the
                        ' first design section's first water unit weight, scaled by ConvG.
                        g1 = Sect1.Water(0).g * P3.GeneralInfo.ConvG * 0.95
                    End If
            End Select

            If P3.GeneralInfo.UnitSystem = 1 Then
                ' 12*12 is square inches per square foot. For example, A = 10 and g1 = 490 give
                ' 10*490/144 ≈ 34.03.
                Return A * g1 / (12 * 12)
            Else
                Return A * g1 / (P3.GeneralInfo.ConvLD ^ 2)
            End If

        End Function

        Public Function ReturnThermalExpansionCoefficient(ByRef MyU As Integer) As Double
            ' The result depends only on MyU: 1 gives 6.5e-6, and any other value gives 1.17e-5.
            If MyU = 1 Then Return 0.0000065 Else Return 0.0000117
        End Function


    End Class

End Module
End Namespace
