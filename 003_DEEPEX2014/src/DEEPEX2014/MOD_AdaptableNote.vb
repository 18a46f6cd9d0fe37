' Holds a note as a RichTextBox and moves it to and from XML. WriteToXML writes an element
' carrying an ID attribute, with children for the RTF text and the four bounds. ReadFromXML walks
' a list of such children and applies each one by its local name. Clone copies the text, font,
' colour and bounds into a new control.
Imports System.Xml
Namespace DEEPEX2014
Public Module MOD_AdaptableNote
    ''' <summary>
    ''' A free note placed on a boring log page: a rich text box whose text, place and size are
    ''' kept with the boring (written as "AdaptableNote").
    ''' </summary>
    Public Class AdaptableNote
        Public text As New RichTextBox

        Public Function Clone() As AdaptableNote
            Dim A As New AdaptableNote
            A.text.Rtf = text.Rtf
            A.text.Font = text.Font
            A.text.ForeColor = text.ForeColor
            A.text.SetBounds(text.Left, text.Top, text.Width, text.Height)
            Return A
        End Function

        Public Sub WriteToXML(ByRef w As XmlWriter, ByVal ID As Integer)
            w.WriteStartElement("AdaptableNote")
            ' Integers are passed where strings are expected and are converted implicitly to their
            ' decimal text.
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Rtf", text.Rtf)
            w.WriteElementString("Left", text.Left)
            w.WriteElementString("Top", text.Top)
            w.WriteElementString("Width", text.Width)
            w.WriteElementString("Height", text.Height)
            w.WriteEndElement()
        End Sub

        Public Sub ReadFromXML(ByRef L As XmlNodeList)
            ' Unknown node names are ignored and absent ones keep the control's current value;
            ' CInt throws if a bound's text is not a number.
            For Each n As XmlNode In L
                Select Case n.LocalName
                    Case "Rtf" : text.Rtf = n.InnerText
                    Case "Left" : text.Left = CInt(n.InnerText)
                    Case "Top" : text.Top = CInt(n.InnerText)
                    Case "Width" : text.Width = CInt(n.InnerText)
                    Case "Height" : text.Height = CInt(n.InnerText)
                End Select
            Next
        End Sub
    End Class
End Module
End Namespace
