' Defines the data records for segmental tunnel lining: a ring placed in a 2D layout, a ring
' positioned along a tunnel, and a ring template that holds its segments with bolt and gasket
' settings. Each record can deep-copy itself with Clone and save itself through an XmlWriter.
' Reading walks an element's child nodes and matches them by local name. Rings and templates get
' "TRING_n" and "TRINGTEMP_n" tags from shared counters. The list writers save each counter and
' the list readers set it back, so tags drawn after loading continue from the saved value.
Imports DEEPEX2014.modBOX
Imports DEEPEX2014.MOD_BH
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_GLB
Imports OpenTK.Graphics.OpenGL
Imports DEEPEX2014.MOD_DRUCKER
Imports Clipper2Lib
Imports DEEPEX2014.MOD_RC2
Imports DEEPEX2014.VALRANO_XLQ
Imports System.Buffers.Text

Namespace DEEPEX2014
Partial Module MOD_SegmentalLining

    ''' <summary>
    ''' A ring placed in a 2D layout: which template it uses, where it sits, and how far it is
    ''' rotated.
    ''' </summary>
    Public Class TunnelRing2D
        Public TUNNEL_RING_TEMPLATE_TAG As String
        Public POS As New MOD_RC_Slab.Node3D
        Public THETA_DEG_ROTATE As Double
        Public TUNNEL_RING_INDEX As Integer
        ''' <summary>
        ''' A document without a JointMomentFactorZ element leaves this at 0 when read.
        ''' </summary>
        Public JointMomentFactorZ As Double = 0D
        ''' <summary>
        ''' POS is copied through Node3D.Clone, so moving the copy does not move the original; the
        ''' other fields are numbers or strings and are simply assigned.
        ''' </summary>
        Public Function Clone() As TunnelRing2D
            Dim v As New TunnelRing2D
            v.TUNNEL_RING_INDEX = Me.TUNNEL_RING_INDEX
            v.POS = Me.POS.Clone
            v.THETA_DEG_ROTATE = Me.THETA_DEG_ROTATE
            v.TUNNEL_RING_TEMPLATE_TAG = Me.TUNNEL_RING_TEMPLATE_TAG
            v.JointMomentFactorZ = Me.JointMomentFactorZ
            Return v
        End Function
        ''' <summary>
        ''' Writes one element named GENNAME with an ID attribute; the child element names must
        ''' match the Select Case labels in ReadXML, or the values are lost on reload.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "TunnelRing2D")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("TUNNEL_RING_INDEX", Me.TUNNEL_RING_INDEX)

            WriteNode3DToXML(w, Me.POS, "POS", "POS")
            w.WriteElementString("THETA_DEG_ROTATE", Me.THETA_DEG_ROTATE)
            w.WriteElementString("TUNNEL_RING_TEMPLATE_TAG", Me.TUNNEL_RING_TEMPLATE_TAG)
            w.WriteElementString("JointMomentFactorZ", CStr(Me.JointMomentFactorZ))

            w.WriteEndElement()


        End Sub
        ''' <summary>
        ''' Expects the child nodes of one ring element; unknown names are ignored and absent ones
        ''' keep their current values, and InnerText goes through VB implicit conversion, so a
        ''' non-numeric index or angle throws.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "TUNNEL_RING_INDEX" : Me.TUNNEL_RING_INDEX = (w.InnerText)
                    Case "POS" : ReadNode3DFromXML(w, Me.POS)
                    Case "THETA_DEG_ROTATE" : Me.THETA_DEG_ROTATE = w.InnerText
                    Case "TUNNEL_RING_TEMPLATE_TAG" : Me.TUNNEL_RING_TEMPLATE_TAG = w.InnerText
                    Case "JointMomentFactorZ" : Me.JointMomentFactorZ = w.InnerText

                End Select
            Next
        End Sub

    End Class


    ''' <summary>
    ''' A ring positioned along a tunnel, holding its station, entry and exit points and directions,
    ''' and string tags and indexes that link it to a template, owner, segment and start and end
    ''' rings.
    ''' </summary>
    Public Class TunnelRing
        Public NAME As String 'NAME
        Public TAG As String
        Public STATION_POS As Double
        Public POS As New MOD_RC_Slab.Node3D
        Public DIR As New MOD_RC_Slab.Node3D
        Public DIR_EXIT As New MOD_RC_Slab.Node3D
        Public POS_EXIT As New MOD_RC_Slab.Node3D
        Public RING_ROTATION_DEG As Double
        Public TemplateTag As String
        Public TemplateIndex As Integer
        Public TUNNEL_OWNER_TAG As String
        Public TUNNEL_SEG_TAG As String
        Public StartRingTag As String
        Public StartRingIndex As Integer
        Public EndRingTag As String
        Public EndRingIndex As String
        ''' <summary>
        ''' Shared by every TunnelRing; it starts at -1 so the first tag drawn is "TRING_0".
        ''' </summary>
        Shared CounterNextItem As Integer = -1
        ''' <summary>
        ''' A call with no arguments binds here, because VB prefers the overload that omits no
        ''' optional parameter, so TAG stays Nothing; Clone and ReadXMLlist use it and fill TAG
        ''' themselves.
        ''' </summary>
        Public Sub New()

        End Sub
        Public Sub New(Optional ByVal SetTag As Boolean = False)
            If SetTag Then TAG = GetNextTag()
        End Sub
        ''' <summary>
        ''' Increments before building the tag: with the counter at 4 this returns "TRING_5" and
        ''' leaves the counter at 5.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            CounterNextItem += 1
            Return "TRING_" & CounterNextItem
        End Function
        ''' <summary>
        ''' With CloneTag True the copy has the same TAG as the source, so two rings carry one tag;
        ''' with False it draws a fresh one, e.g. counter 7 gives "TRING_8".
        ''' </summary>
        Public Function Clone(Optional ByVal CloneTag As Boolean = True) As TunnelRing
            Dim v As New TunnelRing
            If CloneTag Then v.TAG = Me.TAG Else v.TAG = GetNextTag()

            v.NAME = Me.NAME
            v.DIR = Me.DIR.Clone
            v.DIR_EXIT = Me.DIR_EXIT.Clone
            v.POS_EXIT = Me.POS_EXIT.Clone
            v.RING_ROTATION_DEG = Me.RING_ROTATION_DEG
            v.POS = Me.POS.Clone
            v.EndRingIndex = Me.EndRingIndex
            v.EndRingTag = Me.EndRingTag
            v.STATION_POS = Me.STATION_POS
            v.StartRingIndex = Me.StartRingIndex
            v.StartRingTag = Me.StartRingTag
            v.TUNNEL_OWNER_TAG = Me.TUNNEL_OWNER_TAG
            v.TUNNEL_SEG_TAG = Me.TUNNEL_SEG_TAG
            v.TemplateTag = Me.TemplateTag
            v.TemplateIndex = Me.TemplateIndex

            Return v
        End Function
        ''' <summary>
        ''' Writes the shared counter first, then each ring with its position in L as its ID (0, 1,
        ''' 2 for three rings).
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of TunnelRing),
                                          ByRef ID As String, Optional ByRef GENNAME As String = "TunnelRingList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CounterNextItem", CounterNextItem)

            Dim ItIn As Integer = -1
            For Each jj As TunnelRing In L
                ItIn += 1
                jj.WriteToXML(w, ItIn, "TunnelRing")
            Next
            w.WriteEndElement()


        End Sub
        ''' <summary>
        ''' Appends to L without clearing it, and overwrites the shared counter with the saved
        ''' value, e.g. a saved 5 makes the next GetNextTag return "TRING_6".
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TunnelRing))
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "CounterNextItem"
                        TunnelRing.CounterNextItem = w.InnerText
                    Case "TunnelRing"
                        Dim T As New TunnelRing
                        T.ReadXML(w.ChildNodes) : L.Add(T)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' The NAME field is written under the element name "Name", which is the label ReadXML
        ''' looks for.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TunnelRing")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Me.NAME)
            w.WriteElementString("TAG", Me.TAG)
            w.WriteElementString("RING_ROTATION_DEG", Me.RING_ROTATION_DEG)
            w.WriteElementString("TemplateTag", Me.TemplateTag)
            w.WriteElementString("TemplateIndex", Me.TemplateIndex)
            w.WriteElementString("EndRingIndex", Me.EndRingIndex)
            w.WriteElementString("EndRingTag", Me.EndRingTag)

            w.WriteElementString("STATION_POS", Me.STATION_POS)
            w.WriteElementString("StartRingIndex", Me.StartRingIndex)
            w.WriteElementString("StartRingTag", Me.StartRingTag)
            w.WriteElementString("TUNNEL_OWNER_TAG", Me.TUNNEL_OWNER_TAG)
            w.WriteElementString("TUNNEL_SEG_TAG", Me.TUNNEL_SEG_TAG)
            WriteNode3DToXML(w, Me.POS, "POS", "POS")

            WriteNode3DToXML(w, Me.DIR, "DIR", "DIR")
            WriteNode3DToXML(w, Me.DIR_EXIT, "DIR_EXIT", "DIR_EXIT")

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Works like TunnelRing2D.ReadXML: children are matched by local name, POS, DIR and
        ''' DIR_EXIT are handed to ReadNode3DFromXML, and the rest are converted implicitly from
        ''' InnerText.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "Name" : Me.NAME = w.InnerText
                    Case "TAG" : Me.TAG = w.InnerText
                    Case "RING_ROTATION_DEG" : Me.RING_ROTATION_DEG = w.InnerText
                    Case "TemplateTag" : Me.TemplateTag = w.InnerText
                    Case "TemplateIndex" : Me.TemplateIndex = w.InnerText
                    Case "EndRingIndex" : Me.EndRingIndex = w.InnerText
                    Case "EndRingTag" : Me.EndRingTag = w.InnerText

                    Case "STATION_POS" : Me.STATION_POS = w.InnerText
                    Case "StartRingIndex" : Me.StartRingIndex = w.InnerText
                    Case "StartRingTag" : Me.StartRingTag = w.InnerText
                    Case "TUNNEL_OWNER_TAG" : Me.TUNNEL_OWNER_TAG = w.InnerText
                    Case "TUNNEL_SEG_TAG" : Me.TUNNEL_SEG_TAG = w.InnerText
                    Case "POS" : ReadNode3DFromXML(w, Me.POS)
                    Case "DIR" : ReadNode3DFromXML(w, Me.DIR)
                    Case "DIR_EXIT" : ReadNode3DFromXML(w, Me.DIR_EXIT)


                End Select
            Next

        End Sub
    End Class

    Partial Public Class TunnelRingTemplate
        Public NAME As String = "New ring template"

        ''' <summary>
        ''' Clone and CopyBasicTo fill this list with clones of each segment, and WriteToXML writes
        ''' each segment as a "SEGS" element.
        ''' </summary>
        Public SEGS As New List(Of SegmentalLiningPositioned)
        ''' <summary>
        ''' Codes held by IsTapered; WriteToXML stores IsTapered as written and CopyBasicTo copies
        ''' it unchanged.
        ''' </summary>
        Public Const IsTapered_NONE = 0
        Public Const IsTapered_Offset = 1
        Public Const IsTapered_Angles = 2
        Public TaperAngleDeg As Double

        Public MinOffsetDeg As Double = 0.0R 'offset angle do NOT GET IT CONFUSED WTIH Radius
        Public MinTurnRadius As Double = 197.0R 'MIN TURNING RADIUS NOT  in order to ask each segment to turn
        'in practice this is just added to the center segment tp tune a circle!
        Public SpecifyBolts As Boolean = False

        ''' <summary>
        ''' Deep-copied through Bolt.Clone when a template is copied; WriteToXML writes it only when
        ''' it is set.
        ''' </summary>
        Public MyBolt As New MOD_Bolts.Bolt
        Public NoBolts As Integer = 16
        Public MaxGasketDeformation As Double = 11
        Public GASKET_TAG As String = ""
        Public BoltAngleDEG As Double = 30.0#
        ''' <summary>
        ''' Public and shared by every template; starts at -1, so the first tag is "TRINGTEMP_0".
        ''' </summary>
        Public Shared CounterNextItem As Integer = -1
        ''' <summary>
        ''' SetTag defaults to False, so New TunnelRingTemplate draws no tag and leaves TAG unset.
        ''' </summary>
        Public Sub New(Optional ByVal SetTag As Boolean = False)
            If SetTag Then TAG = GetNextTag()
        End Sub
        Public Shared Function GetNextTag() As String
            CounterNextItem += 1
            Return "TRINGTEMP_" & CounterNextItem
        End Function
        ''' <summary>
        ''' Passes False to the constructor so no tag is drawn twice: the tag is either copied or
        ''' drawn once here, e.g. counter 2 with CloneTag False gives "TRINGTEMP_3".
        ''' </summary>
        Public Function Clone(Optional ByVal CloneTag As Boolean = True, Optional ByVal CopySegs As Boolean = True) As TunnelRingTemplate
            Dim V As New TunnelRingTemplate(False)
            If CloneTag Then V.TAG = Me.TAG Else V.TAG = GetNextTag()
            V.NAME = Me.NAME
            Me.CopyBasicTo(V, CopySegs)

            V.MyBolt = Me.MyBolt.Clone
            V.NoBolts = Me.NoBolts
            V.SpecifyBolts = Me.SpecifyBolts
            V.MaxGasketDeformation = Me.MaxGasketDeformation
            V.GASKET_TAG = Me.GASKET_TAG
            V.BoltAngleDEG = Me.BoltAngleDEG
            Return V
        End Function
        ''' <summary>
        ''' Copies geometry, taper, turning and bolt or gasket settings but not NAME or TAG, so it
        ''' can apply one template's settings to another that keeps its own identity.
        ''' </summary>
        Public Sub CopyBasicTo(ByRef v As TunnelRingTemplate, Optional ByVal CopySegs As Boolean = True)
            v.IsTapered = Me.IsTapered
            v.TaperAngleDeg = Me.TaperAngleDeg
            v.TaperOffsetDX = Me.TaperOffsetDX


            v.Length = Me.Length
            v.D = Me.D
            v.T = Me.T
            v.RADIUS_TYPE = Me.RADIUS_TYPE
            v.MinOffsetDeg = Me.MinOffsetDeg
            v.TaperDirectionFromVertical = Me.TaperDirectionFromVertical
            v.MinTurnRadius = Me.MinTurnRadius

            v.MyBolt = Me.MyBolt.Clone
            v.NoBolts = Me.NoBolts
            v.SpecifyBolts = Me.SpecifyBolts
            v.MaxGasketDeformation = Me.MaxGasketDeformation
            v.GASKET_TAG = Me.GASKET_TAG
            v.BoltAngleDEG = Me.BoltAngleDEG
            ' Segment clones are appended, so a target that already holds segments keeps them and
            ' ends up with both sets; passing CopySegs False leaves the target's list untouched.
            If CopySegs Then
                For Each sl In Me.SEGS
                    v.SEGS.Add(sl.Clone)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Same layout as TunnelRing.WriteXMLlist: the shared counter, then each template with its
        ''' list position as its ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of TunnelRingTemplate),
                                          ByRef ID As String, Optional ByRef GENNAME As String = "TunnelRingTemplateList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CounterNextItem", CounterNextItem)

            Dim ItIn As Integer = -1
            For Each jj As TunnelRingTemplate In L
                ItIn += 1
                jj.WriteToXML(w, ItIn, "TunnelRingTemplate")
            Next
            w.WriteEndElement()


        End Sub
        ''' <summary>
        ''' Appends the templates it reads to L and resets the shared counter to the saved value;
        ''' each template element's children are parsed by that template's ReadXML.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TunnelRingTemplate))
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "CounterNextItem"
                        TunnelRingTemplate.CounterNextItem = w.InnerText
                    Case "TunnelRingTemplate"
                        Dim T As New TunnelRingTemplate(False)
                        T.ReadXML(w.ChildNodes) : L.Add(T)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Writes the scalar settings first, then one "SEGS" element per segment with IDs counted
        ''' from 0, then MyBolt.
        ''' </summary>
        Public Overloads Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TunnelRingTemplate")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Me.NAME)
            w.WriteElementString("TAG", Me.TAG)
            w.WriteElementString("Length", Me.Length)
            w.WriteElementString("D", Me.D)
            w.WriteElementString("T", Me.T)
            w.WriteElementString("RADIUS_TYPE", Me.RADIUS_TYPE)
            w.WriteElementString("IsTapered", Me.IsTapered)
            w.WriteElementString("TaperAngleDeg", Me.TaperAngleDeg)
            w.WriteElementString("TaperOffsetDX", Me.TaperOffsetDX)
            w.WriteElementString("MinOffsetDeg", Me.MinOffsetDeg)
            w.WriteElementString("TaperDirectionFromVertical", Me.TaperDirectionFromVertical)
            w.WriteElementString("MinTurnRadius", Me.MinTurnRadius)
            w.WriteElementString("NoBolts", Me.NoBolts)
            w.WriteElementString("SpecifyBolts", Me.SpecifyBolts)
            w.WriteElementString("MaxGasketDeformation", Me.MaxGasketDeformation)
            w.WriteElementString("GASKET_TAG", Me.GASKET_TAG)
            w.WriteElementString("BoltAngleDEG", Me.BoltAngleDEG)

            Dim ItIn As Integer = -1
            For Each jj As SegmentalLiningPositioned In Me.SEGS
                ItIn += 1
                jj.WriteXML(w, ItIn, "SEGS")
            Next

            ' A template whose MyBolt is Nothing is written without a MyBolt element.
            If Me.MyBolt IsNot Nothing Then
                Me.MyBolt.WriteToXML(w, "MyBolt", "MyBolt")
            End If
            w.WriteEndElement()


        End Sub


    End Class

End Module
End Namespace
