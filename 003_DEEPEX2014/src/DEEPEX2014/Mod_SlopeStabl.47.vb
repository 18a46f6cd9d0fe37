' Serialises soil nails and bearing plates to XML and reads them back. A SoilNail is written as
' scalar child elements, then a StagesNumber value and one StageData element per construction
' stage. Reading walks the child elements by local name, and sizes the per-stage arrays when
' StagesNumber is met so that later StageData entries can be indexed. BearingPlate writes a list
' as one wrapper element holding one element per plate, and reads a list by building untagged
' plates and filling each one from its child nodes. Values are written with CStr and parsed with
' CDbl/CInt/CBool, so both directions depend on the current culture.
Imports clipper2lib.Clipper2Lib
Imports DeepEx2014.MOD_Triangulation
Imports Microsoft.VisualBasic.CompilerServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports TopoMarkMapProjections

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SoilNail

        ''' <summary>
        ''' Writes the nail under the ID given by the caller. The element order is fixed, but
        ''' ReadFromXML matches elements by name, so order only matters for StagesNumber coming
        ''' before the StageData elements.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("SoilNail")    'replica delle proprieta del modello
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("TiebackIndex", CStr(TiebackIndex))
            w.WriteElementString("Ltotal", CStr(Ltotal))
            w.WriteElementString("Lfree", CStr(Lfree))
            w.WriteElementString("Lfix", CStr(Lfix))
            w.WriteElementString("Angle", CStr(Angle))
            w.WriteElementString("AnglePlate", CStr(AnglePlate))
            w.WriteElementString("S", CStr(S))
            w.WriteElementString("Emat", CStr(Emat))
            w.WriteElementString("IsPermanent", CStr(IsPermanent))
            w.WriteElementString("ExamineInternal", CStr(ExamineInternal))
            w.WriteElementString("IncludeShear", CStr(IncludeShear))
            w.WriteElementString("X", CStr(X))
            w.WriteElementString("Z", CStr(Z))
            w.WriteElementString("X1", CStr(X1))
            w.WriteElementString("Z1", CStr(Z1))
            w.WriteElementString("X2", CStr(X2))
            w.WriteElementString("Z2", CStr(Z2))
            w.WriteElementString("nDIV", CStr(nDIV))
            w.WriteElementString("DL", CStr(DL))
            w.WriteElementString("ConnectToFacing", CStr(ConnectToFacing))
            w.WriteElementString("FacingIndex", CStr(FacingIndex))
            w.WriteElementString("UsePlate", CStr(UsePlate))
            w.WriteElementString("PlateIndex", CStr(PlateIndex))
            w.WriteElementString("PlatePositionOption", CStr(PlatePositionOption))
            w.WriteElementString("PlateConnectOffset", CStr(PlateConnectOffset))
            w.WriteElementString("PlateConnectPositionX", CStr(PlateConnectPosition.X))
            w.WriteElementString("PlateConnectPositionY", CStr(PlateConnectPosition.Y))
            w.WriteElementString("PlateUseUserStrength", CStr(PlateUseUserStrength))
            w.WriteElementString("PlateUserStrength", CStr(PlateUserStrength))
            w.WriteElementString("UsePercentageLoss", CStr(UsePercentageLoss))

            Dim i, n As Integer
            ' n is an upper bound, not a count: four stages (indices 0 to 3) write StagesNumber =
            ' 3. IsActive must already be allocated, or GetUpperBound throws.
            n = IsActive.GetUpperBound(0)
            w.WriteElementString("StagesNumber", CStr(n))
            ' The other per-stage arrays are resized in place to IsActive's upper bound so the
            ' loop below can index all of them up to n. Existing values are kept, and any added
            ' slots hold default values.
            If Not (UseCapacityLoss.GetUpperBound(0) = n) Then ReDim Preserve UseCapacityLoss(n)
            If Not (CapLoss.GetUpperBound(0) = n) Then ReDim Preserve CapLoss(n)
            If Not (Tcorroded.GetUpperBound(0) = n) Then ReDim Preserve Tcorroded(n)
            If Not (CustomCap.GetUpperBound(0) = n) Then ReDim Preserve CustomCap(n)
            If Not (UseCustomCap.GetUpperBound(0) = n) Then ReDim Preserve UseCustomCap(n)
            ' Emits one StageData element per index from 0 to n, tagged with the index so the
            ' reader can put the values back into the same slot.
            For i = 0 To n
                w.WriteStartElement("StageData")
                w.WriteAttributeString("Number", CStr(i))
                w.WriteElementString("IsActive", CStr(IsActive(i)))
                w.WriteElementString("UseCapacityLoss", CStr(UseCapacityLoss(i)))
                w.WriteElementString("CapLoss", CStr(CapLoss(i)))
                w.WriteElementString("Tcorroded", CStr(Tcorroded(i)))
                w.WriteElementString("UseCustomCap", CStr(UseCustomCap(i)))
                w.WriteElementString("CustomCap", CStr(CustomCap(i)))
                w.WriteEndElement()
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Clears the target list first, so earlier contents are lost even when no SoilNail node is
        ''' present. Nodes with any other name are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of SoilNail))
            L.Clear()
            For Each w As System.Xml.XmlNode In wn
                Dim ss1 As String = w.LocalName
                Select Case ss1
                    Case "SoilNail"
                        Dim F As New SoilNail
                        F.ReadFromXML(w)
                        L.Add(F)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Unknown elements are ignored and absent ones leave the current values unchanged. Text
        ''' that cannot be converted makes the cast throw, except for PlateUserStrength.
        ''' </summary>
        Public Sub ReadFromXML(ByRef w2 As Xml.XmlNode)
            For Each w3 As System.Xml.XmlNode In w2.ChildNodes
                Dim ss As String = w3.LocalName
                Select Case ss
                    Case "Name" : Name = w3.InnerText
                    Case "TiebackIndex" : TiebackIndex = CInt(w3.InnerText)
                    Case "Ltotal" : Ltotal = CDbl(w3.InnerText)
                    Case "Lfree" : Lfree = CDbl(w3.InnerText)
                    Case "Lfix" : Lfix = CDbl(w3.InnerText)
                    Case "Angle" : Angle = CDbl(w3.InnerText)
                    Case "AnglePlate" : AnglePlate = CDbl(w3.InnerText)
                    Case "S" : S = CDbl(w3.InnerText)
                    Case "Emat" : Emat = CDbl(w3.InnerText)
                    Case "IsPermanent" : IsPermanent = CBool(w3.InnerText)
                    Case "ExamineInternal" : ExamineInternal = CBool(w3.InnerText)
                    Case "IncludeShear" : IncludeShear = CBool(w3.InnerText)

                    Case "X" : X = CDbl(w3.InnerText)
                    Case "Z" : Z = CDbl(w3.InnerText)
                    Case "X1" : X1 = CDbl(w3.InnerText)
                    Case "Z1" : Z1 = CDbl(w3.InnerText)
                    Case "X2" : X2 = CDbl(w3.InnerText)
                    Case "Z2" : Z2 = CDbl(w3.InnerText)
                    Case "nDIV" : nDIV = CDbl(w3.InnerText)
                    Case "DL" : DL = CDbl(w3.InnerText)
                    Case "ConnectToFacing" : ConnectToFacing = CBool(w3.InnerText)
                    Case "FacingIndex" : FacingIndex = CInt(w3.InnerText)
                    Case "UsePlate" : UsePlate = CBool(w3.InnerText)
                    Case "PlateIndex" : PlateIndex = CInt(w3.InnerText)
                    Case "PlatePositionOption" : PlatePositionOption = CInt(w3.InnerText)
                    Case "PlateConnectOffset" : PlateConnectOffset = CDbl(w3.InnerText)
                    Case "PlateConnectPositionX" : PlateConnectPosition.X = CDbl(w3.InnerText)
                    Case "PlateConnectPositionY" : PlateConnectPosition.Y = CDbl(w3.InnerText)
                    Case "PlateUseUserStrength" : PlateUseUserStrength = CBool(w3.InnerText)
                    ' Guarded by IsNumeric, so empty or non-numeric text keeps the previous
                    ' strength instead of throwing.
                    Case "PlateUserStrength" : If IsNumeric(w3.InnerText) Then PlateUserStrength = CDbl(w3.InnerText)
                    Case "UsePercentageLoss" : UsePercentageLoss = CBool(w3.InnerText)


                    ' Passes the same upper bound that WriteToXML stored to RedimInputParameters.
                    ' This must come before any StageData, because those entries index the arrays
                    ' directly.
                    Case "StagesNumber"
                        Dim n As Integer = CInt(w3.InnerText)
                        RedimInputParameters(n)
                    Case "StageData"
                        ' The stage index comes straight from the Number attribute. A number above
                        ' the sized upper bound raises an index error, and a missing attribute
                        ' fails on the null lookup.
                        Dim nStage As Integer = CInt(w3.Attributes("Number").Value)
                        For Each w4 As System.Xml.XmlNode In w3.ChildNodes
                            Dim szin As String = w4.LocalName
                            Select Case szin
                                Case "IsActive" : IsActive(nStage) = CBool(w4.InnerText)
                                Case "UseCapacityLoss" : UseCapacityLoss(nStage) = CBool(w4.InnerText)
                                Case "CapLoss" : CapLoss(nStage) = CDbl(w4.InnerText)
                                Case "Tcorroded" : Tcorroded(nStage) = CDbl(w4.InnerText)
                                Case "UseCustomCap" : UseCustomCap(nStage) = CBool(w4.InnerText)
                                Case "CustomCap" : CustomCap(nStage) = CDbl(w4.InnerText)
                            End Select
                        Next
                End Select
            Next
        End Sub

    End Class

    Partial Public Class BearingPlate
        ''' <summary>
        ''' Values for ShapeType, which is written and read as a plain integer.
        ''' </summary>
        Public Const SHAPE_SQUARE As Integer = 0
        Public Const SHAPE_RECT As Integer = 1

        ''' <summary>
        ''' Gives a default name and a single-space TAG. Only when OptionSetTag is True is the tag
        ''' derived from the next free bearing-plate index in Project3D, which is why the reader
        ''' passes False and takes the tag from the XML instead.
        ''' </summary>
        Public Sub New(OptionSetTag As Boolean)

            Me.Name = "New bearing plate"
            Me.TAG = " "
            If OptionSetTag Then Me.TAG = CStr(cl_HololensExporterDeep.DeepExLinkUtils.GetBearingPlateTag(Project3D.GetNextAvailableBearingPlateIndex))
        End Sub

        ''' <summary>
        ''' Wraps all plates in one GENNAME element whose ID is "list". Each plate is written as a
        ''' BearingPlate element whose ID is its zero-based position, so the third plate gets ID 2.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef v As List(Of BearingPlate))
            wn.WriteStartElement(GENNAME)    'replica delle proprieta del modello
            wn.WriteAttributeString("ID", "list")
            Dim i As Integer = -1
            For Each plate In v
                i += 1
                plate.WriteToXML(wn, "BearingPlate", i)
            Next
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears v, then builds one plate per BearingPlate node using the no-tag constructor, so
        ''' no project index is requested during loading. Each plate is then filled from that node's
        ''' children.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef v As List(Of BearingPlate))
            v.Clear()
            For Each w As System.Xml.XmlNode In wn
                Dim ss1 As String = w.LocalName
                Select Case ss1
                    Case "BearingPlate"
                        Dim s As New BearingPlate(False)
                        s.ReadXML(w.ChildNodes)
                        v.Add(s)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' The element name comes from the caller, but ReadXMLlist only picks up elements named
        ''' BearingPlate, so plates are read back only when GENNAME is that name, as WriteXMLlist
        ''' passes.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)    'replica delle proprieta del modello
            wn.WriteAttributeString("ID", ID)

            wn.WriteElementString("Name", Name)
            wn.WriteElementString("IsConcrete", CStr(IsConcrete))
            wn.WriteElementString("t1", CStr(t1))
            wn.WriteElementString("B", CStr(B))
            wn.WriteElementString("Btop", CStr(Btop))
            wn.WriteElementString("HasOpening", CStr(HasOpening))
            wn.WriteElementString("Dopen", CStr(Dopen))
            wn.WriteElementString("SteelMatIndex", CStr(SteelMatIndex))
            wn.WriteElementString("ConcMatIndex", CStr(ConcMatIndex))
            wn.WriteElementString("Sxx", CStr(Sxx))
            ' TAG is already a string and is written as it is. The single-space default from the
            ' constructor is written too.
            wn.WriteElementString("TAG", TAG)
            wn.WriteElementString("ShapeType", CStr(ShapeType))

            wn.WriteEndElement()
        End Sub

    End Class

End Module
End Namespace
