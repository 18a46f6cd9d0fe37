' Holds fiber-reinforced polymer bar materials in a module-wide list. Each material has a modulus
' E, a value g, a type code and a table of bar diameter versus stress pairs. Each material keeps
' its pairs twice: as DiamStressCombo objects in DiamCombos, which are edited, unit-converted,
' copied and serialized, and as parallel arrays d and fy that GetFy reads. ResetDfys rebuilds
' those arrays from DiamCombos, so it must run after any change to the combos. Whole lists are
' written to and read from XML under a GFRP_Materials root element, either through an XmlWriter
' and node list or through a string.
Namespace DEEPEX2014
Public Module MOD_GFRP_Material

    ''' <summary>
    ''' Module-wide material list; the shared helpers below take the list as an argument, so they
    ''' act on whichever list the caller passes.
    ''' </summary>
    Public GFRP_Materials As New List(Of GFRP_Material)

    Public Class GFRP_Material
        Public Name As String
        Public E As Double
        Public DiamCombos As New List(Of DiamStressCombo)
        Public g As Double
        Public Type As Integer
        ''' <summary>
        ''' Codes for the Type field, which stays 0 (TYPE_GFRP) unless it is read from XML or
        ''' copied.
        ''' </summary>
        Public Const TYPE_GFRP As Integer = 0
        Public Const TYPE_CFRP As Integer = 1

        ''' <summary>
        ''' Parallel arrays indexed like DiamCombos; after ResetDfys they are Nothing when
        ''' DiamCombos is empty.
        ''' </summary>
        Public d() As Double
        Public fy() As Double

        ''' <summary>
        ''' Appends the nine built-in pairs, given in unit system 1, so calling this twice on one
        ''' material duplicates them. When MyU is not 1, E, g and every pair are converted from
        ''' system 1 to MyU. The loop indexes both arrays by dvalues' upper bound, so both must keep
        ''' the same length.
        ''' </summary>
        Public Sub SetStandardASTM_D7957(ByRef MyU As Integer)
            Me.E = 6500.0
            Me.g = 0.12225
            Me.Name = "ASTM D7957"
            Dim dvalues(8) As Double
            Dim fyvalues(8) As Double
            dvalues = {0.25, 0.375, 0.5, 0.625, 0.75, 0.875, 1.0, 1.128, 1.27}
            fyvalues = {124.5, 120.0, 108.0, 93.9, 93.0, 90.2, 84.6, 82.0, 77.3}
            For i As Integer = 0 To dvalues.GetUpperBound(0)
                Dim dfy As New DiamStressCombo
                dfy.d = dvalues(i)
                dfy.fy = fyvalues(i)
                DiamCombos.Add(dfy)
            Next
            If MyU = 1 Then

            Else
                Dim U As UnitConversion
                U = DetermineUnitConvertor(1, MyU)
                ' True makes DiamStressCombo.ModifyUnits round d and fy; E and g are scaled
                ' without rounding.
                ModifyUnits(U, True)

            End If

            ' Must come after the conversion so the lookup arrays hold the converted values.
            ResetDfys()

        End Sub
        Public Shared Sub ModifyUnitsList(ByRef M As List(Of GFRP_Material), ByRef U As UnitConversion, ByRef DoRound As Boolean)
            For Each mm As GFRP_Material In M
                mm.ModifyUnits(U, DoRound)
            Next
        End Sub
        ''' <summary>
        ''' Scales in place but does not call ResetDfys, so the d and fy arrays keep their old
        ''' values until the caller rebuilds them.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            E *= U.E
            g *= U.g
            For Each d As DiamStressCombo In DiamCombos
                d.ModifyUnits(U, DoRound)
            Next
        End Sub
        ''' <summary>
        ''' Clearing first means an empty combo list leaves both arrays as Nothing, not stale data.
        ''' Three combos give m = 2 and arrays of length 3.
        ''' </summary>
        Public Sub ResetDfys()
            Me.d = Nothing
            Me.fy = Nothing
            Dim m As Integer
            m = Me.DiamCombos.Count - 1
            If m >= 0 Then
                ReDim Me.d(m)
                ReDim Me.fy(m)
                For i As Integer = 0 To m
                    Me.d(i) = Me.DiamCombos(i).d
                    Me.fy(i) = Me.DiamCombos(i).fy
                Next
            End If

        End Sub
        ''' <summary>
        ''' Replaces the list contents with one ASTM D7957 material expressed in units MyU.
        ''' </summary>
        Public Shared Sub SetStandardMaterials(ByRef M As List(Of GFRP_Material), ByRef MyU As Integer)
            M.Clear()
            Dim p As New GFRP_Material
            p.SetStandardASTM_D7957(MyU)
            M.Add(p)

        End Sub

        ''' <summary>
        ''' Writes one GFRP_Materials element with ID "ALL", holding one GFRP_Material element per
        ''' material, each using the material's Name as its ID.
        ''' </summary>
        Public Shared Sub WriteMaterialsToXML(ByRef x As Xml.XmlWriter, ByRef M As List(Of GFRP_Material))
            x.WriteStartElement("GFRP_Materials")
            x.WriteAttributeString("ID", "ALL")
            For Each material As GFRP_Material In M
                material.WriteToXML(x, material.Name)
            Next
            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears M, then builds a material from each GFRP_Material child; nodes with other names
        ''' are ignored.
        ''' </summary>
        Public Shared Sub ReadMaterialsFromXML(ByRef x1 As Xml.XmlNodeList, ByRef M As List(Of GFRP_Material))
            M.Clear()
            For Each nd As Xml.XmlNode In x1
                Select Case nd.LocalName
                    Case "GFRP_Material"
                        Dim m1 As New GFRP_Material
                        m1.ReadFromXML(nd.ChildNodes)
                        M.Add(m1)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Numbers are converted to text implicitly; combo IDs count from 0 in list order.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As Xml.XmlWriter, ByRef ID As String)
            x.WriteStartElement("GFRP_Material")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("Name", Me.Name)
            x.WriteElementString("E", Me.E)
            x.WriteElementString("g", Me.g)
            x.WriteElementString("Type", Me.Type)

            Dim i As Integer
            i = -1
            For Each p As DiamStressCombo In Me.DiamCombos
                i += 1
                p.WriteToXML(x, i)
            Next
            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Children are matched by local name in any order, and fields whose element is missing
        ''' keep their current values. Non-numeric text for E, g or Type throws on conversion. The
        ''' closing ResetDfys syncs the lookup arrays with the combos that were read.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x1 As Xml.XmlNodeList)
            DiamCombos.Clear()

            For Each nd As Xml.XmlNode In x1
                Select Case nd.LocalName
                    Case "Name"
                        Me.Name = nd.InnerText
                    Case "E"
                        Me.E = nd.InnerText
                    Case "g"
                        Me.g = nd.InnerText
                    Case "Type"
                        Me.Type = nd.InnerText
                    Case "DiamStressCombo"
                        Dim p As New DiamStressCombo
                        p.ReadFromXML(nd.ChildNodes)
                        Me.DiamCombos.Add(p)
                End Select
            Next
            ResetDfys()
        End Sub
        ''' <summary>
        ''' Returns a tab-indented XML string, or an empty string if writing throws.
        ''' </summary>
        Public Shared Function writeToXMLString(ByRef M As List(Of GFRP_Material)) As String
            Dim rv As String
            Dim memstream As New System.Text.StringBuilder
            Try
                Dim settings As New Xml.XmlWriterSettings()
                settings.Indent = True
                settings.IndentChars = (ControlChars.Tab)
                settings.Encoding = New System.Text.UTF8Encoding

                Dim x As Xml.XmlWriter = Xml.XmlWriter.Create(memstream, settings)
                WriteMaterialsToXML(x, M)
                x.Flush()
                x.Close()
            Catch ex As Exception
                Return ""
            End Try
            rv = memstream.ToString()
            Return rv
        End Function
        ''' <summary>
        ''' Parses the text, selects the root GFRP_Materials element and loads its children into M.
        ''' On any exception it returns False, and because ReadMaterialsFromXML clears M first, M
        ''' may then be empty or only partly filled.
        ''' </summary>
        Public Shared Function readXMLString(ByRef xml As String, ByRef M As List(Of GFRP_Material)) As Boolean
            Dim x1 As Xml.XmlNodeList
            Try
                Dim r As Xml.XmlReader = _
                  System.Xml.XmlReader.Create(New System.IO.StringReader(xml))
                Dim doc As New Xml.XmlDocument
                doc.Load(r)


                x1 = doc.SelectNodes("/GFRP_Materials")
                For Each nd As Xml.XmlNode In x1
                    Select Case nd.LocalName
                        Case "GFRP_Materials"
                            ReadMaterialsFromXML(nd.ChildNodes, M)
                    End Select
                Next
                r.Close()
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Returns the value Find_VALatX reports for dbar from the d and fy arrays, or 0.0 when it
        ''' returns False; the arrays must be current through ResetDfys.
        ''' </summary>
        Public Function GetFy(ByRef dbar As Double) As Double
            Dim rfy As Object
            If Find_VALatX(Me.d, Me.fy, dbar, rfy, 0) = True Then
                Return rfy
            Else
                Return 0.0
            End If
        End Function
        ''' <summary>
        ''' Deep copy that gives each combo a new object, so edits to the clone's pairs leave the
        ''' source untouched; the arrays are rebuilt, not shared.
        ''' </summary>
        Public Function Clone() As GFRP_Material
            Dim dx As New GFRP_Material
            dx.Name = Me.Name
            dx.E = Me.E
            dx.Type = Me.Type
            dx.g = Me.g
            For Each dc As DiamStressCombo In Me.DiamCombos
                Dim ddc As New DiamStressCombo
                dc.CopyTo(ddc)
                dx.DiamCombos.Add(ddc)
            Next
            dx.ResetDfys()
            Return dx
        End Function
        ''' <summary>
        ''' Clears M2 before copying, so passing the same list as both arguments leaves it empty.
        ''' </summary>
        Public Shared Sub CopyList(ByRef m As List(Of GFRP_Material), ByRef M2 As List(Of GFRP_Material))
            M2.Clear()
            For Each mm As GFRP_Material In m
                M2.Add(mm.Clone)
            Next
        End Sub

    End Class

    Class DiamStressCombo
        Public d As Double
        Public fy As Double
        ''' <summary>
        ''' Scales the diameter by U.Dx and the stress by U.fc; the digit counts U.rDx and U.rfc
        ''' apply only when DoRound is True.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            d *= U.Dx
            fy *= U.fc
            If DoRound Then
                d = Math.Round(d, U.rDx)
                fy = Math.Round(fy, U.rfc)
            End If
        End Sub
        Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef ID As String)
            x.WriteStartElement("DiamStressCombo")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("d", Me.d)
            x.WriteElementString("fy", Me.fy)
            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Unknown child elements are skipped; non-numeric text in d or fy throws on conversion.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x1 As Xml.XmlNodeList)
            For Each nd As Xml.XmlNode In x1
                Select Case nd.LocalName
                    Case "d"
                        Me.d = nd.InnerText
                    Case "fy"
                        Me.fy = nd.InnerText
                End Select
            Next
        End Sub
        Public Sub CopyTo(ByRef d2 As DiamStressCombo)
            d2.d = Me.d
            d2.fy = Me.fy
        End Sub
    End Class

End Module
End Namespace
