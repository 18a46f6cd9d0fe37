' Holds one point along a strut: its distance L, its fixity mode, an optional vertical spring
' stiffness, a 3D position and codes for vertical and horizontal placement. Points are saved and
' loaded either as XML elements or as a delimited text block. The text block carries TAG only from
' version 17.18 onward; for older versions the reader takes a fresh tag from the project counter.
' DrawPlan maps POS to screen pixels and marks lateral and vertical fixity with separate symbols.
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_StrutLengthPoint
    Public Class StrutLengthPoint
        Public ID As String
        Public TAG As String
        Public L As Double
        Public FixityMode As Integer
        ''' <summary>
        ''' FixityMode codes: BRACED_ALL (3) counts as both lateral and vertical in IsFixedLateral
        ''' and IsFixedVertical, while Free (0) counts as neither.
        ''' </summary>
        Public Const FixityMode_Free As Integer = 0
        Public Const FixityMode_BRACED_VERTICAL As Integer = 1
        Public Const FixityMode_BRACED_LATERAL As Integer = 2
        Public Const FixityMode_BRACED_ALL As Integer = 3
        Public UseVerticalSpringStiffness As Boolean
        Public Kvert As Double
        Public POS As New Node3D
        Public VERT_POS As Integer 'vertical position
        Public Const VERT_POS_CENTER As Integer = 0
        Public Const VERT_POS_FLANGE_TOP As Integer = 1
        Public Const VERT_POS_FLANGE_TOP_INSIDE As Integer = 2
        Public Const VERT_POS_FLANGE_BOT_FLANGE_INSIDE As Integer = 3
        Public Const VERT_POS_FLANGE_BOT_FLANGE_OUTSIDE As Integer = 4
        Public HOR_POS As Integer
        Public Const HOR_POS_CENTER As Integer = 0
        Public Const HOR_POS_LEFT As Integer = 1
        Public Const HOR_POS_RIGHT As Integer = 2

        ''' <summary>
        ''' ID starts as a single space. A tag is drawn from the project counter only when
        ''' OptionSetTag is true, so readers that take TAG from a file pass False and leave the
        ''' counter untouched.
        ''' </summary>
        Public Sub New(ByVal OptionSetTag As Boolean) 'Constructor
            ID = " "
            If OptionSetTag Then
                SetTag(Project3D.CounterNextStrutLengthPoint)
            End If
        End Sub

        ''' <summary>
        ''' NextTag is ByRef, so the caller's counter advances. For example, NextTag 5 gives
        ''' "STRPOINT3_5" and leaves the counter at 6.
        ''' </summary>
        Public Sub SetTag(ByRef NextTag As Integer)
            TAG = "STRPOINT3_" & NextTag
            NextTag += 1
        End Sub

        ''' <summary>
        ''' Copies every data field. ID and TAG are copied only when OptCopyTag is true, so a
        ''' duplicate can keep its own identity. POS goes through Copy_Node3DC rather than reference
        ''' assignment.
        ''' </summary>
        Public Sub CopyTo(ByRef s2 As StrutLengthPoint, ByRef OptCopyTag As Boolean)
            If OptCopyTag Then
                s2.ID = ID
                s2.TAG = TAG
            End If
            s2.L = L
            s2.FixityMode = FixityMode
            s2.UseVerticalSpringStiffness = UseVerticalSpringStiffness
            s2.Kvert = Kvert
            s2.HOR_POS = HOR_POS
            s2.VERT_POS = VERT_POS
            Copy_Node3DC(POS, s2.POS)
        End Sub

        ''' <summary>
        ''' Writes one wrapper element carrying the ID1 attribute. Each point becomes a child
        ''' "StrutLengthPoint" whose ID1 is its zero-based list index converted to text. A Nothing
        ''' list yields an empty wrapper.
        ''' </summary>
        Shared Sub WriteToXMLlist(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID1 As String, ByRef vl As List(Of StrutLengthPoint))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID1", ID1)
            Dim Q As Integer
            If vl IsNot Nothing Then
                Q = -1
                For Each fs As StrutLengthPoint In vl
                    Q += 1
                    fs.WriteToXML(wn, "StrutLengthPoint", Q)
                Next
            End If
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The list is cleared first, so earlier contents are lost even when no node matches. Only
        ''' nodes named "StrutLengthPoint" are read; all other nodes are ignored.
        ''' </summary>
        Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef vl As List(Of StrutLengthPoint))
            vl.Clear()
            For Each xNode As XmlNode In wn
                Select Case xNode.LocalName
                    Case "StrutLengthPoint"
                        Dim S As New StrutLengthPoint(False)
                        S.ReadXML(xNode.ChildNodes)
                        vl.Add(S)
                End Select
            Next
        End Sub

        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID1 As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID1", ID1)
            wn.WriteElementString("ID", ID)
            wn.WriteElementString("TAG", TAG)
            ' CStr here and CDbl in ReadXML both use the current culture. Values therefore
            ' round-trip only when the decimal separator is the same at write and read time.
            wn.WriteElementString("L", CStr(L))
            wn.WriteElementString("FixityMode", CStr(FixityMode))
            wn.WriteElementString("UseVerticalSpringStiffness", CStr(UseVerticalSpringStiffness))
            wn.WriteElementString("Kvert", CStr(Kvert))
            WriteNode3DToXML(wn, POS, "POS", "Node3D")
            wn.WriteElementString("VERT_POS", CStr(VERT_POS))
            wn.WriteElementString("HOR_POS", CStr(HOR_POS))
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Fields whose element is absent keep their current values. Unknown element names are
        ''' skipped, and element order does not matter.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each xNode As XmlNode In wn
                Select Case xNode.LocalName
                    Case "ID"
                        ID = xNode.InnerText
                    Case "TAG"
                        TAG = xNode.InnerText
                    Case "L"
                        L = CDbl(xNode.InnerText)
                    Case "FixityMode"
                        FixityMode = CInt(xNode.InnerText)
                    Case "UseVerticalSpringStiffness"
                        UseVerticalSpringStiffness = CBool(xNode.InnerText)
                    Case "Kvert"
                        Kvert = CDbl(xNode.InnerText)
                    Case "POS"
                        ReadNode3DFromXML(xNode, POS)
                    Case "VERT_POS"
                        VERT_POS = CInt(xNode.InnerText)
                    Case "HOR_POS"
                        HOR_POS = CInt(xNode.InnerText)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Produces line one with ID, then line two with nine DIVS-separated values ending in CR
        ''' LF. FromString reads fields in exactly this order, so both methods must change together.
        ''' </summary>
        Public Function ToString(ByRef MyVER As Double, ByRef DIVS As String) As String
            Dim c As String
            c = ID & Chr(13) & Chr(10)
            c = c & CStr(L) & DIVS _
                & CStr(FixityMode) & DIVS _
                & CStr(UseVerticalSpringStiffness) & DIVS _
                & CStr(Kvert) & DIVS
            c = c & CStr(POS.X) & DIVS & CStr(POS.Y) & DIVS & CStr(POS.Z) & DIVS _
                & CStr(VERT_POS) & DIVS & CStr(HOR_POS) & Chr(13) & Chr(10)
            ' For example, MyVER 17.18 appends a third line with TAG, while 17.17 writes only two
            ' lines.
            If MyVER >= 17.18 Then
                c = c & TAG & Chr(13) & Chr(10)
            End If
            Return c
        End Function

        Public Sub FromString(ByRef e As String, ByRef n As Integer, ByRef MyVER As Double, ByRef DIVS As String)
            ID = GetTextToCharNew(e, n, Chr(13))
            L = CDbl(GetTextToCharNew(e, n, DIVS))
            FixityMode = CInt(GetTextToCharNew(e, n, DIVS))
            UseVerticalSpringStiffness = CBool(GetTextToCharNew(e, n, DIVS))
            Kvert = CDbl(GetTextToCharNew(e, n, DIVS))
            POS.X = CDbl(GetTextToCharNew(e, n, DIVS))
            POS.Y = CDbl(GetTextToCharNew(e, n, DIVS))
            POS.Z = CDbl(GetTextToCharNew(e, n, DIVS))
            VERT_POS = CInt(GetTextToCharNew(e, n, DIVS))
            HOR_POS = CInt(GetTextToCharNew(e, n, Chr(13)))
            ' Text from before 17.18 carries no tag, so a new one is issued, which advances
            ' Project3D.CounterNextStrutLengthPoint.
            If MyVER >= 17.18 Then
                TAG = GetTextToCharNew(e, n, Chr(13))
            Else
                SetTag(Project3D.CounterNextStrutLengthPoint)
            End If

        End Sub

        ''' <summary>
        ''' True only for modes 2 and 3.
        ''' </summary>
        Public Function IsFixedLateral() As Boolean
            If FixityMode = FixityMode_BRACED_ALL Or FixityMode = FixityMode_BRACED_LATERAL Then
                IsFixedLateral = True
            Else
                IsFixedLateral = False
            End If
        End Function

        ''' <summary>
        ''' True only for modes 1 and 3.
        ''' </summary>
        Public Function IsFixedVertical() As Boolean
            If FixityMode = FixityMode_BRACED_ALL Or FixityMode = FixityMode_BRACED_VERTICAL Then
                IsFixedVertical = True
            Else
                IsFixedVertical = False
            End If
        End Function

        Public Sub DrawPlan(ByRef g As Graphics, ByRef SCL As Double, ByRef MyG As GraphSetting, ByRef THETArad As Double, ByRef MyPEN As Pen,
                            ByRef size1 As Integer, ByRef Xo As Integer, ByRef Yo As Integer)
            Dim cx, cy As Integer
            Dim size2 As Integer
            Dim B As Double
            Dim p1, p2 As PointF
            ' Converts world coordinates to pixels. Y is measured down from MyG.Ymax because
            ' screen y grows downward. For example, Xo 10, POS.X 5, Xmin 0 and SCL 2 give cx = 20.
            cx = CInt(Xo + (POS.X - MyG.Xmin) * SCL)
            cy = CInt(Yo + (MyG.Ymax - POS.Y) * SCL)
            If Me.IsFixedLateral Then
                ' B is perpendicular to the strut angle THETArad. The lateral-brace mark is a line
                ' of length 4*size1 centred on the point across the strut.
                B = THETArad + Math.PI / 2
                Dim rw As Integer = size1 * 2
                p1.X = CSng(cx - rw * Math.Cos(B))
                p1.Y = CSng(cy - rw * Math.Sin(B))
                p2.X = CSng(cx + rw * Math.Cos(B))
                p2.Y = CSng(cy + rw * Math.Sin(B))
                g.DrawLine(MyPEN, p1, p2)
            End If
            ' CInt rounds half to even, so size1 5 gives size2 2 and a 4-pixel circle.
            size2 = CInt(size1 / 2)

            If Me.IsFixedVertical Then
                ' The fill is drawn before the outline so the outline stays visible on top. Free
                ' and lateral-only points get only the outline.
                g.FillEllipse(Brushes.Yellow, cx - size2, cy - size2, size2 * 2, size2 * 2)
            End If
            g.DrawEllipse(MyPEN, cx - size2, cy - size2, size2 * 2, size2 * 2)
        End Sub

    End Class
End Module
End Namespace
