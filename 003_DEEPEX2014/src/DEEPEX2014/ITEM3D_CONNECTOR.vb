' Records which project item another item attaches to, as a type code plus a tag, together with a
' fixity code that is either full or pinned. Clone, WriteToXML and ReadXML copy and persist the
' tag, type and fixity. ReturnConnectedItem resolves the type and tag pair through
' Project3D.ReturnProjectItem.
Imports System.Runtime.InteropServices
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_ITEM3D_CONNECTOR
	Public Class Item3D_Connector
		''' <summary>
		''' -1 marks no connection; ReturnConnectedItem returns Nothing for any negative type.
		''' </summary>
		Public ConnectionItemType As Integer = -1
		Public ConnectionItemTag As String = ""
		Public FixityType As Integer = FIXITY_FULL
		Public Const FIXITY_FULL = 0
		Public Const FIXITY_PIN = 1
		Public Z As Double
		'third degree of freedom parrallel to G member axis
		Public Function Clone() As Item3D_Connector
			Dim a As New Item3D_Connector
			a.ConnectionItemTag = ConnectionItemTag
			a.ConnectionItemType = ConnectionItemType
			a.FixityType = FixityType
			Return a
		End Function
		Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "ITEM3D_CONNECTOR")
			w.WriteStartElement(GENNAME)
			w.WriteAttributeString("ID", ID)
				w.WriteElementString("ConnectionItemTag", ConnectionItemTag)
				w.WriteElementString("ConnectionItemType", CStr(ConnectionItemType))
				w.WriteElementString("FixityType", CStr(FixityType))
			w.WriteEndElement()
		End Sub
		''' <summary>
		''' Expects the child nodes of the element WriteToXML produced; unknown element names are
		''' ignored, and CInt throws on non-numeric text.
		''' </summary>
		Public Sub ReadXML(ByRef wn As XmlNodeList)
			For Each xnode As XmlNode In wn
				Dim tstring As String = xnode.LocalName
				Select Case tstring
					Case "ConnectionItemTag"
						ConnectionItemTag = xnode.InnerText
					Case "ConnectionItemType"
						ConnectionItemType = CInt(xnode.InnerText)
					Case "FixityType"
						FixityType = CInt(xnode.InnerText)
				End Select
			Next
		End Sub
		Public Function ReturnConnectedItem(ByRef P3 As MOD_3D_Project.Project3D_Deep)
			If ConnectionItemType >= 0 Then
				Return MOD_3D_Project.Project3D.ReturnProjectItem(ConnectionItemType, ConnectionItemTag)
			End If
			Return Nothing
		End Function
	End Class
End Module
End Namespace
