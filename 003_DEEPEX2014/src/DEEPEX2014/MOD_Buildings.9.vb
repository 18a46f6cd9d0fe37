' Serializes building floors and columns to XML and reads them back. Each writer opens an element
' named by the caller, tags it with an ID attribute and writes one child per field. Scalars are
' written as text, and arrays go through the shared array helpers with "array" as the item name.
' Each reader walks child nodes and dispatches on LocalName, so a field survives a round trip only
' if its element name is spelled the same, case included, on both sides. BuildingColumn also keeps
' per-stage arrays that Redim_ForStages sizes, and links to neighbouring columns through index
' fields.
Imports DEEPEX2014.MOD_XML
Imports DEEPEX2014.DeepEx2
Imports DEEPEX2014.PublicClass
Imports DEEPEX2014.BuildingPoint
Imports DEEPEX2014.DeepExcore

Namespace DEEPEX2014
Partial Module MOD_Buildings

    Partial Public Class Floor

        ' These two are wrong. always i, i+1 to close the polygon
        ' From these two, you can get the name by the indexes ? apparently they do not matter much


        Sub WriteToXML(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            ' The caller chooses the element name and ID. The reader receives only the children,
            ' so the ID attribute is not read back here.
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            ' Non-string fields are passed where a String is expected, so VB converts them with
            ' the current culture. The reader converts back the same way.
            wn.WriteElementString("name", name)
            wn.WriteElementString("Level_N", Level_N)
            wn.WriteElementString("n", n)
            wn.WriteElementString("Z", Z)
            wn.WriteElementString("T", T)

            ' Two-dimensional arrays go through the 2-array helpers, and ReadXML reads them from
            ' the node's ChildNodes. One-dimensional arrays are read from the node itself.
            WriteBoolean2ArrayToXML(wn, "HasBeam", HasBeam, "array")
            WriteBoolean2ArrayToXML(wn, "HasWall", HasWall, "array")
            WriteIntegerArrayToXML(wn, "BeamIndex", BeamIndex, "array")
            WriteIntegerArrayToXML(wn, "WallIndex", WallIndex, "array")
            WriteBoolean2ArrayToXML(wn, "IsSupportedOnWall", IsSupportedOnWall, "array")
            WriteInteger2ArrayToXML(wn, "Sup_WallIndex", Sup_WallIndex, "array")
            WriteBoolean2ArrayToXML(wn, "IsSupportedOnCol", IsSupportedOnCol, "array")
            WriteIntegerArrayToXML(wn, "Sup_ColIndexI", Sup_ColIndexI, "array")
            WriteIntegerArrayToXML(wn, "Sup_ColIndexJ", Sup_ColIndexJ, "array")
            WriteIntegerArrayToXML(wn, "Sup_ColIndexK", Sup_ColIndexK, "array")
            WriteBooleanArrayToXM(wn, "IsSupportedOnFooting", IsSupportedOnFooting, "array")
            WriteDoubleArrayToXM(wn, "LL", LL, "array")
            WriteDoubleArrayToXM(wn, "DL", DL, "array")
            WriteDoubleArrayToXM(wn, "W", W, "array")
            WriteDoubleArrayToXM(wn, "WLL", WLL, "array")
            WriteDoubleArrayToXM(wn, "WDL", WDL, "array")

            ' Type is written between the load arrays and IsActive. Order does not matter to
            ' ReadXML, which matches on names only.
            wn.WriteElementString("Type", Type)
            WriteBooleanArrayToXM(wn, "IsActive", IsActive, "array")
            WriteDoubleArrayToXM(wn, "X", X, "array")
            WriteDoubleArrayToXM(wn, "Y", Y, "array")
            ' Closes the GENNAME element, so everything above must be written between this and
            ' WriteStartElement for the object to stay one element.
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Walks a node list that should hold the children WriteToXML writes inside the GENNAME
        ''' element. Fields with no matching node keep their current values.
        ''' </summary>
        Sub ReadXML(ByRef wn1 As Xml.XmlNodeList)
            For Each wn As Xml.XmlNode In wn1
                ' Matching is case-sensitive and exact. Unknown names fall through silently, so a
                ' misspelt element is skipped rather than raising an error.
                Select Case wn.LocalName
                    Case "name"
                        Me.name = wn.InnerText
                    Case "Level_N"
                        Me.Level_N = wn.InnerText
                    Case "n"
                        Me.n = wn.InnerText
                    Case "Z"
                        Me.Z = wn.InnerText
                    Case "T"
                        Me.T = wn.InnerText
                    Case "HasBeam"
                        ' The HasBeam element's child nodes are passed, matching the shape written
                        ' by WriteBoolean2ArrayToXML.
                        ReadBoolean2ArrayXML(wn.ChildNodes, Me.HasBeam)
                    Case "HasWall"
                        ReadBoolean2ArrayXML(wn.ChildNodes, Me.HasWall)
                    Case "BeamIndex"
                        ' One-dimensional arrays take the element itself, mirroring
                        ' WriteIntegerArrayToXML.
                        ReadIntegerArrayFromXML(wn, Me.BeamIndex)
                    Case "WallIndex"
                        ReadIntegerArrayFromXML(wn, Me.WallIndex)
                    Case "IsSupportedOnWall"
                        ReadBoolean2ArrayXML(wn.ChildNodes, Me.IsSupportedOnWall)
                    Case "Sup_WallIndex"
                        ReadInteger2ArrayXML(wn.ChildNodes, Me.Sup_WallIndex)
                    Case "IsSupportedOnCol"
                        ReadBoolean2ArrayXML(wn.ChildNodes, Me.IsSupportedOnCol)
                    Case "Sup_ColIndexI"
                        ReadIntegerArrayFromXML(wn, Me.Sup_ColIndexI)
                    Case "Sup_ColIndexJ"
                        ReadIntegerArrayFromXML(wn, Me.Sup_ColIndexJ)
                    Case "Sup_ColIndexK"
                        ReadIntegerArrayFromXML(wn, Me.Sup_ColIndexK)
                    Case "IsSupportedOnFooting"
                        ReadBooleanArrayFromXML(wn, Me.IsSupportedOnFooting)
                    Case "LL"
                        ReadDoubleArrayFromXML(wn, Me.LL)
                    Case "DL"
                        ReadDoubleArrayFromXML(wn, Me.DL)
                    Case "W"
                        ReadDoubleArrayFromXML(wn, Me.W)
                    Case "WLL"
                        ReadDoubleArrayFromXML(wn, Me.WLL)
                    Case "WDL"
                        ReadDoubleArrayFromXML(wn, Me.WDL)
                    Case "Type"
                        Me.Type = wn.InnerText
                    Case "IsActive"
                        ReadBooleanArrayFromXML(wn, Me.IsActive)
                    Case "X"
                        ReadDoubleArrayFromXML(wn, Me.X)
                    Case "Y"
                        ReadDoubleArrayFromXML(wn, Me.Y)
                End Select
            Next
        End Sub


    End Class

    Partial Public Class BuildingColumn

        ''' <summary>
        ''' A column is described by its top and bottom end coordinates plus per-stage state. Every
        ''' field is written and read by the two XML methods below.
        ''' </summary>
        Public Name As String
        Public Xt As Double, Yt As Double, Zt As Double ' coord at the top
        Public Xb As Double, Yb As Double, Zb As Double ' coord at the bottom
        Public MAT As StructuralMaterial
        ''' <summary>
        ''' Top and bottom axial loads are per-stage arrays, sized by Redim_ForStages to nST + 1
        ''' entries.
        ''' </summary>
        Public Pt() As Double ' Axial loads for column
        Public Pb() As Double ' Axial loads for column
        Public SEC As Section
        Public W As Double ' weight of column
        ''' <summary>
        ''' One flag per construction stage, indexed 0 to nST after Redim_ForStages.
        ''' </summary>
        Public IsActive() As Boolean ' For each stage
        Public MyColor As System.Drawing.Color

        Public IsSupportedOnCol() As Boolean ' This matrix gives for each potential column, true if the column is supported
        Public IsSupportingCol() As Boolean ' This matrix gives for each potential column, true if the column is supporting another column

        ''' <summary>
        ''' Unlike the Boolean arrays, the six Bot_/Top_ fields are single Integers, each written
        ''' and read as one scalar element.
        ''' </summary>
        Public Bot_ColIndexI As Integer ' This matrix gives the column index that supports the column at the bottom. 
        Public Top_ColIndexI As Integer ' This matrix gives the column index that the column supports at the top. 
        Public Bot_ColIndexK As Integer ' This matrix gives for each potential column, the column index that supports the column at the bottom. 
        Public Bot_ColIndexJ As Integer ' This matrix gives for each potential column, the column index that supports the column at the bottom. 
        Public Top_ColIndexJ As Integer ' This matrix gives for each potential column, the column index that the column supports. 
        Public Top_ColIndexK As Integer ' This matrix gives for each potential column, the column index that the column supports. 

        Public IsSupportedOnFooting() As Boolean ' This matrix gives for each potential footing, true if the column is supported

        ''' <summary>
        ''' Leaves every field at its default: arrays are Nothing, numbers are zero and MyColor is
        ''' Color.Empty. Redim_ForStages allocates the stage arrays.
        ''' </summary>
        Sub New()
        End Sub

        Sub New(ByRef nST As Integer)
        End Sub
        ''' <summary>
        ''' Uses the same element-per-field layout as Floor.WriteToXML. Here the name element is
        ''' "Name" with a capital N, and ReadToXML matches that spelling.
        ''' </summary>
        Sub WriteToXML(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Name", Me.Name)
            ' Doubles are turned into text by implicit conversion with the current culture.
            ' ReadToXML parses them back the same way.
            wn.WriteElementString("Xt", Me.Xt)
            wn.WriteElementString("Yt", Me.Yt)
            wn.WriteElementString("Zt", Me.Zt)
            wn.WriteElementString("Xb", Me.Xb)
            wn.WriteElementString("Yb", Me.Yb)
            wn.WriteElementString("Zb", Me.Zb)
            ' ReadToXML matches an element named "mat", so the material must be written under that
            ' name.
            WriteStructuralMaterialToXML(Me.MAT, wn, "mat", "mat")
            WriteDoubleArrayToXM(wn, "Pt", Me.Pt, "array")
            WriteDoubleArrayToXM(wn, "Pb", Me.Pb, "array")
            ' The section is written under "SEC" by Building's shared helper, and
            ' Building.ReadSectionToXML reads it back.
            Building.WriteSectionToXML(wn, "SEC", Me.SEC, "sec")
            wn.WriteElementString("W", Me.W)
            WriteBooleanArrayToXM(wn, "IsActive", Me.IsActive, "array")
            ' The color is stored as its signed ARGB integer. Opaque red, for example, is written
            ' as -65536.
            wn.WriteElementString("MyColor", Me.MyColor.ToArgb())

            WriteBooleanArrayToXM(wn, "IsSupportedOnCol", Me.IsSupportedOnCol, "array")
            WriteBooleanArrayToXM(wn, "IsSupportingCol", Me.IsSupportingCol, "array")
            ' The six column indices are written as single scalar elements, not as arrays.
            wn.WriteElementString("Bot_ColIndexI", Me.Bot_ColIndexI)
            wn.WriteElementString("Top_ColIndexI", Me.Top_ColIndexI)
            wn.WriteElementString("Bot_ColIndexK", Me.Bot_ColIndexK)
            wn.WriteElementString("Bot_ColIndexJ", Me.Bot_ColIndexJ)
            wn.WriteElementString("Top_ColIndexJ", Me.Top_ColIndexJ)
            wn.WriteElementString("Top_ColIndexK", Me.Top_ColIndexK)
            WriteBooleanArrayToXM(wn, "IsSupportedOnFooting", Me.IsSupportedOnFooting, "array")

            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Despite the name, this reads rather than writes. It mirrors WriteToXML by walking the
        ''' child nodes and assigning each recognised element, and fields with no element keep their
        ''' current values.
        ''' </summary>
        Sub ReadToXML(ByRef wn1 As Xml.XmlNodeList)
            For Each wn As Xml.XmlNode In wn1

                Select Case wn.LocalName
                    Case "Name"
                        Me.Name = wn.InnerText
                    Case "Xt"
                        ' Assigning InnerText to a Double converts with the current culture. Text
                        ' that does not parse raises an exception and stops the loop, so later
                        ' elements are left unread.
                        Me.Xt = wn.InnerText
                    Case "Yt"
                        Me.Yt = wn.InnerText
                    Case "Zt"
                        Me.Zt = wn.InnerText
                    Case "Xb"
                        Me.Xb = wn.InnerText
                    Case "Yb"
                        Me.Yb = wn.InnerText
                    Case "Zb"
                        Me.Zb = wn.InnerText
                    Case "mat"
                        ' Delegates to the material reader, which receives the "mat" element
                        ' itself.
                        ReadStructuralMaterialXML(Me.MAT, wn)
                    Case "Pt"
                        ReadDoubleArrayFromXML(wn, Me.Pt)
                    Case "Pb"
                        ReadDoubleArrayFromXML(wn, Me.Pb)
                    Case "SEC"
                        Building.ReadSectionToXML(wn, Me.SEC)
                    Case "W"
                        Me.W = wn.InnerText
                    Case "IsActive"
                        ReadBooleanArrayFromXML(wn, Me.IsActive)
                    Case "MyColor"
                        ' CInt turns the text back into the ARGB integer, so -65536 becomes opaque
                        ' red again. The result has the same ARGB value but is not a named color.
                        Me.MyColor = System.Drawing.Color.FromArgb(CInt(wn.InnerText))

                    Case "IsSupportedOnCol"
                        ReadBooleanArrayFromXML(wn, Me.IsSupportedOnCol)
                    Case "IsSupportingCol"
                        ReadBooleanArrayFromXML(wn, Me.IsSupportingCol)
                    Case "Bot_ColIndexI"
                        ' Implicit conversion from text to Integer. It accepts what WriteToXML
                        ' produced from the Integer field.
                        Me.Bot_ColIndexI = wn.InnerText
                    Case "Top_ColIndexI"
                        Me.Top_ColIndexI = wn.InnerText
                    Case "Bot_ColIndexK"
                        Me.Bot_ColIndexK = wn.InnerText
                    Case "Bot_ColIndexJ"
                        Me.Bot_ColIndexJ = wn.InnerText
                    Case "Top_ColIndexJ"
                        Me.Top_ColIndexJ = wn.InnerText
                    Case "Top_ColIndexK"
                        Me.Top_ColIndexK = wn.InnerText
                    Case "IsSupportedOnFooting"
                        ReadBooleanArrayFromXML(wn, Me.IsSupportedOnFooting)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Sizes every per-stage array to upper bound nST, giving nST + 1 entries. With nST = 3 the
        ''' indices run from 0 to 3, and a previous two-entry array keeps its values at 0 and 1
        ''' while the new slots start as False or 0.
        ''' </summary>
        Sub Redim_ForStages(ByRef nST As Integer)
            ' Preserve keeps existing entries when growing; when shrinking, entries above nST are
            ' dropped. An array that is still Nothing is simply created at the new size.
            ReDim Preserve Me.IsActive(nST)
            ReDim Preserve Me.Pb(nST)
            ReDim Preserve Me.Pt(nST)
            ReDim Preserve Me.IsSupportingCol(nST)
            ReDim Preserve Me.IsSupportedOnFooting(nST)
            ReDim Preserve Me.IsSupportedOnCol(nST)
        End Sub
    End Class

End Module
End Namespace
