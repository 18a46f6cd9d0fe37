' Serializes hydraulic strut data to and from XML and defines the value types that hold it.
' Capacity-envelope profiles are written as a wrapper element with one child per profile. They are
' read back by clearing the target list and rebuilding one profile per matching child. Each
' per-item reader walks the child nodes and assigns fields by element name, ignoring names it does
' not know. Structures are passed ByRef, so the caller's copy is filled in place. CloneList makes
' shallow copies of a list of struts.
Imports csmath
Imports System.Reflection.TypeExtensions
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double


Namespace DEEPEX2014
Partial Module MOD_HydraulicStruts

    Partial Public Class HydraulicStrut
        

        'USED TO READ A SINGLE ITEM IN List(of StrutTransition)
        Public Shared Sub ReadStrutTransitionXML(ByRef wn As System.Xml.XmlNodeList, ByRef p As StrutTransition)

            ' Each child's InnerText is assigned straight to typed fields, relying on Visual
            ' Basic's implicit string conversion. Text that cannot convert to the field's Integer,
            ' Double or Boolean type raises a conversion exception. An element that is absent
            ' leaves its field at whatever value it already had.
            For Each xNode As Xml.XmlNode In wn

                Select Case xNode.LocalName
                    
                    Case "ID"
                        p.ID = xNode.InnerText
                    Case "ShapeType"
                        p.ShapeType = xNode.InnerText
                    Case "L"
                        p.L = xNode.InnerText
                    Case "Dstart"
                        p.Dstart = xNode.InnerText
                    Case "Dend"
                        p.Dend = xNode.InnerText
                    Case "Bstart"
                        p.Bstart = xNode.InnerText

                    Case "Bend"
                        p.Bend = xNode.InnerText
                    Case "ConnectionFlangeStart"
                        p.ConnectionFlangeStart = xNode.InnerText

                    Case "ConnectionFlangeEnd"
                        p.ConnectionFlangeEnd = xNode.InnerText

                    Case "tFlanges"
                        p.tFlanges = xNode.InnerText
                    Case "t"
                        p.t = xNode.InnerText
                    Case "HasStiffenersStart"
                        p.HasStiffenersStart = xNode.InnerText
                    Case "HasStiffenersEnd"
                        p.HasStiffenersEnd = xNode.InnerText
                    Case "StiffennersConnect"
                        p.StiffennersConnect = xNode.InnerText
                    Case "Lstiff1"
                        p.Lstiff1 = xNode.InnerText
                    Case "Lstiff2"
                        p.Lstiff2 = xNode.InnerText
                    Case "Dstiff1"
                        p.Dstiff1 = xNode.InnerText
                    Case "Dstiff2"
                        p.Dstiff2 = xNode.InnerText
                    Case "Tstiff"
                        p.Tstiff = xNode.InnerText
                    Case "Nstiffeners"
                        p.Nstiffeners = xNode.InnerText

                    Case "Nitems"
                        p.Nitems = xNode.InnerText
                    Case "Offset"
                        p.Offset = xNode.InnerText
                End Select
            Next


        End Sub

        Public Shared Sub WriteStrutCapacityEnvelopeProfilesToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef p As List(Of StrutCapacityEnvelopeProfile))

            ' The wrapper carries ID="list", and each child gets its zero-based position as ID.
            ' The reader never reads these attributes and rebuilds order from the sequence of the
            ' children.
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "list")

            ' Starts at -1 and is incremented before use, so the first profile is written with ID
            ' 0.
            Dim i As Integer = -1
            For Each profile In p
                i = i + 1
                WriteStrutCapacityEnvelopeProfileToXML(wn, "StrutCapacityEnvelopeProfile", profile, i)
            Next
            wn.WriteEndElement()


        End Sub
        'called to read the details of each item in the list. each item in the list of itesm contains details of a single CapacityEnvelope Profile E.g. Tbar, Tangular, Circular. each strut can have any CapacityEnvelope 
        Public Shared Sub ReadStrutCapacityEnvelopeProfilesXML(ByRef wn As System.Xml.XmlNodeList, ByRef p As List(Of StrutCapacityEnvelopeProfile))
            ' Cleared first, so reading into an existing list replaces its contents rather than
            ' appending. A wrapper with no StrutCapacityEnvelopeProfile children yields an empty
            ' list.
            p.Clear()

            For Each xNode As Xml.XmlNode In wn

                Select Case xNode.LocalName
                    Case "StrutCapacityEnvelopeProfile"
                        ' A fresh structure is created per item. Since it is a value type, p.Add
                        ' stores a copy of the filled-in profile.
                        Dim snCEprofile As New StrutCapacityEnvelopeProfile
                        ReadStrutCapacityEnvelopeProfileXML(xNode.ChildNodes, snCEprofile)
                        p.Add(snCEprofile)

                End Select
            Next
        End Sub

        'writes a single CE envelope to XML
        Public Shared Sub WriteStrutCapacityEnvelopeProfileToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef p As StrutCapacityEnvelopeProfile, ByRef ID As String)

            wn.WriteStartElement(GENNAME)
            ' ID is typed String, so the Integer index passed by the list writer is converted to
            ' text here.
            wn.WriteAttributeString("ID", ID)

            wn.WriteElementString("Name", p.Name)
            ' Booleans are written through implicit conversion to text and read back the same way
            ' by ReadStrutCapacityEnvelopeProfileXML.
            wn.WriteElementString("UseCapProfile", p.UseCapProfile)
            wn.WriteElementString("IsAllowable", p.IsAllowable)

            ' The element names P and L must match the Case labels in
            ' ReadStrutCapacityEnvelopeProfileXML; otherwise the arrays are not picked up on load.
            MOD_XML.WriteDoubleArrayToXM(wn, "P", p.P, "array")
            MOD_XML.WriteDoubleArrayToXM(wn, "L", p.L, "array")
            wn.WriteEndElement()

        End Sub
        'called to read a single CapacityEnvelope Profile E.g. Tbar
        Public Shared Sub ReadStrutCapacityEnvelopeProfileXML(ByRef wn As System.Xml.XmlNodeList, ByRef p As StrutCapacityEnvelopeProfile)

            For Each xNode As Xml.XmlNode In wn

                Select Case xNode.LocalName
                    Case "Name"
                        p.Name = xNode.InnerText
                    Case "UseCapProfile"
                        p.UseCapProfile = xNode.InnerText
                    Case "IsAllowable"
                        p.IsAllowable = xNode.InnerText
                    Case "P"
                        MOD_XML.ReadDoubleArrayFromXML(xNode, p.P)
                    Case "L"
                        MOD_XML.ReadDoubleArrayFromXML(xNode, p.L)


                End Select
            Next
        End Sub


        ''' <summary>
        ''' MemberwiseClone copies each strut shallowly. Value fields are duplicated, but arrays,
        ''' lists and other reference-type fields stay shared with the originals, so changing their
        ''' contents through a copy also changes the source. Only the returned list itself is new.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of HydraulicStrut)) As List(Of HydraulicStrut)
            Dim copy As New List(Of HydraulicStrut)
            For Each item In L
                copy.Add(item.MemberwiseClone)
            Next

            Return copy
        End Function

    End Class

    'contains th capacity envelope data for the strut
    Public Structure StrutCapacityEnvelopeProfile

        Public Name As String ' Name of the Capacity Envelope Profile usually with the Order number

        Public UseCapProfile As Boolean
        Public IsAllowable As Boolean
        ''' <summary>
        ''' P and L are arrays, so assigning or copying this structure duplicates Name and the flags
        ''' but shares the same two arrays.
        ''' </summary>
        Public P() As Double
        Public L() As Double
    End Structure
    'type for strut connection
    '1 LOADED IN COMPRESSION
    '2 LOADED IN TENSION
    Public Structure StrutConnection
        ''' <summary>
        ''' In a structure, Dim declares public fields, so these are as accessible as fields marked
        ''' Public.
        ''' </summary>
        Dim Type As Integer
        Dim ID As String
        Dim tP As Double 'thickness of connection plate
        Dim D As Double
        Dim B As Double
        Dim Npl_Start As Integer
        Dim Npl_Strut As Integer
    End Structure

    Public Structure StrutPlateStiffenerConnection

        'stiffeners connecting the stiffeners
        Dim UsePlate As Boolean
        Dim ShapeType As Integer 'circular or I Section 
        Dim LstBot As Double
        Dim LstTop As Double
        Dim Dstiff1 As Double
        Dim tStiff As Double
        Dim Bpl As Double 'width of the plate
        Dim Dpl As Double 'thickness of the plate
        Dim Tplate As Double 'Thickness of the plate
        Dim Nstiff As Integer
        Dim HasStiffeners As Boolean
    End Structure

    ''' <summary>
    ''' ReadStrutTransitionXML fills these fields, and its Case labels match the field names one for
    ''' one, including the spelling StiffennersConnect.
    ''' </summary>
    Public Structure StrutTransition
        Public ID As String
        Public ShapeType As Integer
        Public L As Double
        Public Dstart As Double
        Public Dend As Double
        Public Bstart As Double
        Public Bend As Double

        'Connection Flange Width 
        Public ConnectionFlangeStart As Double
        Public ConnectionFlangeEnd As Double

        Public tFlanges As Double
        Public t As Double 'thickness of shape
        ''' <summary>
        ''' Declared with Dim rather than Public; in a structure that still makes the field public,
        ''' which lets the shared reader in HydraulicStrut assign it.
        ''' </summary>
        Dim HasStiffenersStart As Boolean
        Dim HasStiffenersEnd As Boolean
        Dim StiffennersConnect As Boolean
        Dim Lstiff1 As Double
        Dim Lstiff2 As Double

        Dim Dstiff1 As Double
        Dim Dstiff2 As Double
        Dim Tstiff As Double
        Dim Nstiffeners As Integer
        Dim Nitems As Integer 'number of items in the list
        Dim Offset As Double

    End Structure

End Module
End Namespace
