' Applies translated captions to a form from an XML language file, and builds a starting XML node
' for a form. The public applyLanguage finds Language/Forms/<form name>. It passes each named
' control's matching child element to the private recursive overload. That overload sets Text from
' a non-empty text attribute and descends into named child controls.
Imports System.Xml

Namespace DEEPEX2014
    Public Class Localization
        Public Shared language As String = "English"

        Public Sub New()
        End Sub

        Private Shared Sub applyLanguage(ByRef ctl As Control, ByRef node As XmlNode)
            Dim textAttr As XmlNode = node.Attributes.GetNamedItem("text")
            If textAttr IsNot Nothing Then
                If textAttr.Value <> "" Then ctl.Text = textAttr.Value
            End If
            For Each child As Control In ctl.Controls
                ' Names are used as XPath steps, so an unnamed child is skipped.
                If child.Name <> "" Then
                    Dim childNode As XmlNode = node.SelectSingleNode(child.Name)
                    If childNode IsNot Nothing Then applyLanguage(child, childNode)
                End If
            Next
        End Sub

        Public Shared Sub applyLanguage(ByRef frm As Form, ByRef fileName As String)
            Dim doc As XmlDocument
            Dim formNode, textAttr As XmlNode
            Try
                doc = New XmlDocument()
                doc.Load(fileName)
                ' If the file is missing or unreadable, or the Language or Forms element is
                ' absent, an exception is raised and the Catch below swallows it, so the form
                ' stays unchanged.
                formNode = doc.SelectSingleNode("Language").SelectSingleNode("Forms").SelectSingleNode(frm.Name)
                If formNode IsNot Nothing Then
                    textAttr = formNode.Attributes.GetNamedItem("text")
                    If textAttr IsNot Nothing Then
                        If textAttr.Value <> "" Then frm.Text = textAttr.Value
                    End If
                    For Each ctl As Control In frm.Controls
                        If ctl.Name <> "" Then
                            Dim ctlNode As XmlNode = formNode.SelectSingleNode(ctl.Name)
                            If ctlNode IsNot Nothing Then applyLanguage(ctl, ctlNode)
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Returns Nothing without changing the node, so createXMLNode's result carries only the
        ''' form's text attribute.
        ''' </summary>
        Private Shared Function addXMLNode(ByRef node As XmlNode, ByRef ctl As Control) As Object
            Return Nothing
        End Function

        Public Shared Function createXMLNode(ByRef frm As Form) As XmlNode
            Dim formNode As XmlNode
            Try
                Dim doc As New XmlDocument()
                ' For example, Name "FRM_X" and Text "Results" give <FRM_X
                ' text="Results"></FRM_X>. The text is escaped when set as an attribute.
                doc.InnerXml = "<" + frm.Name + "></" + frm.Name + ">"
                formNode = doc.SelectSingleNode(frm.Name)
                CType(formNode, XmlElement).SetAttribute("text", frm.Text)
                For Each ctl As Control In frm.Controls
                    addXMLNode(formNode, ctl)
                Next
            Catch ex As Exception
                ' Any failure, for example a form name that is not a valid XML element name,
                ' returns Nothing.
                Return Nothing
            End Try
            Return formNode
        End Function
    End Class
End Namespace
