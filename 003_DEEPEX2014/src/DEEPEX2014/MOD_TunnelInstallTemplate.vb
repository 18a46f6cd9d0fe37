' Holds a reusable tunnel installation template made of a tunnel instance, a list of support
' elements, a stage count and TBM finite-element settings, and moves it to and from XML, clones it
' and converts its units. Tags come from a shared counter. WriteListToXML saves that counter ahead
' of the templates and ReadListFromXML restores it, so tags issued after loading continue past the
' loaded ones. Each template owns one TBM3DFEMsettings, which is written, read, cloned and
' unit-converted through the template's matching methods.
Namespace DEEPEX2014
Public Module MOD_TunnelInstallTemplate

    Public Class TunnelInstallTemplate
        Public Name As String
        Public TAG As String
        Public T As New MOD_Tunnels.TunnelInstance
        Public Bolts As New List(Of SupportElement)
        Public Nstages As Integer = 1
        Public TBMsettings As New TBM3DFEMsettings
        ''' <summary>
        ''' Shared by all templates and starting at -1, so the first GetNextTag call in a session
        ''' with no loaded file yields "TUNNELINSTTEMP_0".
        ''' </summary>
        Public Shared NextTagCounter As Integer = -1

        ''' <summary>
        ''' Leaves TAG as Nothing; Clone and ReadListFromXML use this constructor and set or read
        ''' the tag themselves.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Sub New(ByVal OptSetTag As Boolean)
            If OptSetTag Then TAG = GetNextTag()
        End Sub
        ''' <summary>
        ''' Increments before building the text: a counter of 4 becomes 5 and the method returns
        ''' "TUNNELINSTTEMP_5".
        ''' </summary>
        Public Shared Function GetNextTag() As String
            NextTagCounter += 1
            Return "TUNNELINSTTEMP_" & NextTagCounter
        End Function
        ''' <summary>
        ''' Scans in list order and returns the first template whose tag matches, so with duplicate
        ''' tags later ones are never found; returns Nothing for an empty list or no match.
        ''' </summary>
        Public Shared Function ReturnBasedOnTag(ByRef mytag As String, ByRef TunnelSections As List(Of TunnelInstallTemplate)) As TunnelInstallTemplate
            For Each ts In TunnelSections
                If ts.TAG = mytag Then Return ts
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the zero-based position of the first matching tag, or -1 when none matches.
        ''' </summary>
        Public Shared Function ReturnIndexBasedOnTag(ByRef mytag As String, ByRef TunnelSections As List(Of TunnelInstallTemplate)) As Integer
            Dim index As Integer = -1
            For Each ts In TunnelSections
                index += 1
                If ts.TAG = mytag Then Return index
            Next
            Return -1
        End Function

        ''' <summary>
        ''' The ID attribute is the caller's label; WriteListToXML passes the template's position in
        ''' the list.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("TunnelInstallTemplate")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("Tag", TAG)
            w.WriteElementString("Nstages", Nstages)
            If T IsNot Nothing Then T.WriteToXML(w, "T")
            If Bolts IsNot Nothing Then SupportElement.WriteElementsToXML(w, Bolts, "Bolts")
            ' The settings element is named "TBM3DFEMsettings", which is the name ReadXML looks
            ' for.
            TBMsettings.WriteToXML(w, "TBMsettings", "TBM3DFEMsettings")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Element names not listed are skipped, and a field with no element keeps its current
        ''' value; a non-numeric Nstages text fails the implicit string-to-integer conversion.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            Dim nd As Xml.XmlNode
            For Each nd In wn
                Select Case nd.LocalName
                    Case "Name" : Name = nd.InnerText
                    Case "Tag" : TAG = nd.InnerText
                    Case "Nstages" : Nstages = nd.InnerText
                    Case "Bolts" : SupportElement.ReadXMLlist(nd.ChildNodes, Bolts)
                    ' A fresh TunnelInstance replaces the current one before its children are
                    ' read, so no earlier values carry over.
                    Case "TunnelInstance" : T = New MOD_Tunnels.TunnelInstance : T.ReadXML(nd.ChildNodes)
                    ' Reads into the existing settings object, so fields absent from the file keep
                    ' their defaults.
                    Case "TBM3DFEMsettings" : TBMsettings.Readxml(nd.ChildNodes)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' The list's ID attribute holds the template count, while each child's ID holds its index,
        ''' e.g. three templates give ID "3" and children "0", "1", "2".
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef x As System.Xml.XmlWriter, ByRef SP As List(Of TunnelInstallTemplate), Optional ByRef GENNAME As String = "TunnelInstallTemplates")
            x.WriteStartElement(GENNAME)
            x.WriteAttributeString("ID", SP.Count)
            Dim index As Integer = -1
            ' Written before the templates so that ReadListFromXML restores the counter along with
            ' them.
            x.WriteElementString("NextTagCounter", NextTagCounter)
            For Each sp1 In SP
                index += 1
                sp1.WriteToXML(x, index)
            Next
            x.WriteEndElement()
        End Sub
        Public Shared Sub ReadListFromXML(ByRef x As System.Xml.XmlNodeList, ByRef SP As List(Of TunnelInstallTemplate))
            ' The list is emptied first, so reading replaces the templates instead of appending to
            ' them.
            SP.Clear()
            Dim nd As Xml.XmlNode
            For Each nd In x
                Select Case nd.LocalName
                    Case "NextTagCounter" : NextTagCounter = nd.InnerText
                    Case "TunnelInstallTemplate"
                        Dim sp1 As New TunnelInstallTemplate
                        sp1.ReadXML(nd.ChildNodes)
                        SP.Add(sp1)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' With OptCopyTag False the copy's TAG stays Nothing, leaving the caller to assign a new
        ''' one. Each bolt is copied into a new SupportElement, so the clone's bolt list holds its
        ''' own objects rather than the source's.
        ''' </summary>
        Public Function Clone(ByVal OptCopyTag As Boolean) As TunnelInstallTemplate
            Dim myC As New TunnelInstallTemplate
            myC.Name = Name
            If OptCopyTag Then myC.TAG = TAG
            myC.T = T.Clone(False)
            For Each b In Bolts
                Dim mybolt As New SupportElement
                b.CopyTo(mybolt, False)
                myC.Bolts.Add(mybolt)
            Next
            myC.Nstages = Nstages
            myC.TBMsettings = TBMsettings.Clone
            Return myC
        End Function
        ''' <summary>
        ''' Converts in place, so calling it twice applies the conversion twice.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As ModMain.UnitConversion, ByVal DoRound As Boolean)
            If T IsNot Nothing Then T.ModifyUnits(u, DoRound)
            For Each b In Bolts
                b.ModifyUnits(u, DoRound, False, False)
            Next
            If TBMsettings IsNot Nothing Then TBMsettings.ModifyUnits(u, DoRound)
        End Sub

    End Class

    Public Class TBM3DFEMsettings
        Public SoilLossMode As Integer
        Public Const SoilLossMode_None As Integer = 0
        Public Const SoilLossMode_TriangularToFace As Integer = 1
        Public Const SoilLossMode_Uniform As Integer = 2
        Public Const SoilLossMode_TriangularToLastSegment As Integer = 3
        Public SoilLossPercentTop As Double = 1.0F
        Public SoilLossPercentBottom As Double = 1.0F
        Public FacePressureMode As Integer = 0
        Public Const Pressure_None As Integer = 0
        Public Const Pressure_Uniform As Integer = 1
        Public Const Pressure_Increasing As Integer = 2
        Public FacePressureTop As Double = 0.0F
        Public FacePressureIncrease As Double = 0.0F
        Public NumberOfSegmentsForTMBshield As Integer = 3 'for backwards compatibility we need to set to 3
        ''' <summary>
        ''' Defaults to -1, which matches none of the Pressure_ constants.
        ''' </summary>
        Public WallpressureMode As Integer = -1
        Public WallPressureTop As Double = 0.0F
        Public WallPressureIncrease As Double = 0.0F


        ''' <summary>
        ''' Copies field by field, so a new field must be added here as well as in WriteToXML and
        ''' Readxml or it will be lost on cloning or saving.
        ''' </summary>
        Function Clone() As TBM3DFEMsettings
            Dim s As New TBM3DFEMsettings
            s.SoilLossMode = SoilLossMode
            s.FacePressureMode = FacePressureMode
            s.FacePressureTop = FacePressureTop
            s.FacePressureIncrease = FacePressureIncrease
            s.WallpressureMode = WallpressureMode
            s.WallPressureTop = WallPressureTop
            s.WallPressureIncrease = WallPressureIncrease
            s.SoilLossPercentBottom = SoilLossPercentBottom
            s.SoilLossPercentTop = SoilLossPercentTop
            s.NumberOfSegmentsForTMBshield = NumberOfSegmentsForTMBshield
            Return s
        End Function
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TBM3DFEMsettings")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("SoilLossMode", SoilLossMode)
            w.WriteElementString("SoilLossPercentBottom", SoilLossPercentBottom)
            w.WriteElementString("SoilLossPercentTop", SoilLossPercentTop)
            w.WriteElementString("FacePressureMode", FacePressureMode)
            w.WriteElementString("FacePressureTop", FacePressureTop)
            w.WriteElementString("FacePressureIncrease", FacePressureIncrease)
            w.WriteElementString("WallpressureMode", WallpressureMode)
            w.WriteElementString("WallPressureTop", WallPressureTop)
            w.WriteElementString("WallPressureIncrease", WallPressureIncrease)
            w.WriteElementString("NumberOfSegmentsForTMBshield", NumberOfSegmentsForTMBshield)
            w.WriteEndElement()
        End Sub

        Public Sub Readxml(ByRef wn As System.Xml.XmlNodeList)
            Dim nd As Xml.XmlNode
            For Each nd In wn
                Select Case nd.LocalName
                    Case "SoilLossMode" : SoilLossMode = nd.InnerText
                    Case "SoilLossPercentBottom" : SoilLossPercentBottom = nd.InnerText
                    Case "SoilLossPercentTop" : SoilLossPercentTop = nd.InnerText
                    Case "FacePressureMode" : FacePressureMode = nd.InnerText
                    Case "FacePressureTop" : FacePressureTop = nd.InnerText
                    Case "FacePressureIncrease" : FacePressureIncrease = nd.InnerText
                    Case "WallpressureMode" : WallpressureMode = nd.InnerText
                    Case "WallPressureTop" : WallPressureTop = nd.InnerText
                    Case "WallPressureIncrease" : WallPressureIncrease = nd.InnerText
                    Case "NumberOfSegmentsForTMBshield" : NumberOfSegmentsForTMBshield = nd.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Top pressures are multiplied by u.S and the increase rates by u.S / u.L. For example,
        ''' with u.S = 2 and u.L = 4 a top value of 10 becomes 20 and an increase of 10 becomes 5.
        ''' Soil loss percentages and the modes are left unchanged.
        ''' </summary>
        Sub ModifyUnits(ByRef u As ModMain.UnitConversion, ByVal DoRound As Boolean)
            FacePressureTop *= u.S
            WallPressureTop *= u.S
            FacePressureIncrease *= u.S / u.L
            WallPressureIncrease *= u.S / u.L
            ' All four values are rounded to u.rS decimal places, including the two increase
            ' rates.
            If DoRound Then
                FacePressureTop = Math.Round(FacePressureTop, u.rS)
                WallPressureTop = Math.Round(WallPressureTop, u.rS)
                FacePressureIncrease = Math.Round(FacePressureIncrease, u.rS)
                WallPressureIncrease = Math.Round(WallPressureIncrease, u.rS)
            End If
        End Sub

    End Class



End Module
End Namespace
