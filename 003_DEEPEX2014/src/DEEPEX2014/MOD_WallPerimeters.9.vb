' Reads wall elements from XML, looks them up by tag, and tests which elements overlap a given
' elevation range. It also defines a wall connection that holds six stiffness values and an
' integer type, with cloning and XML writing and reading. Option Compare Binary makes the tag
' comparisons below case-sensitive. Data flows from ReadXMLlist, which builds each WallElement3D
' through its ReadXML, to the tag and elevation queries, which return list indices.
Option Compare Binary
Option Explicit On
Imports System.Xml
Imports DEEPEX2014.MOD_StageItemActive
Namespace DEEPEX2014
Partial Module MOD_WallPerimeters
    Partial Public Class WallElement3D



        ''' <summary>
        ''' Each child node is matched by its local name, and unknown names are ignored. A repeated
        ''' name overwrites the earlier value. CBool and CInt throw on text they cannot convert.
        ''' Xoff, Top, Bottom, PositionOption and LengthMode are assigned from the raw text by
        ''' implicit conversion.
        ''' </summary>
        Sub ReadXML(ByRef wn As XmlNodeList)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "Name"
                        Name = xn.InnerText
                    Case "TAG"
                        Tag = xn.InnerText
                    Case "UseMainWallSection"
                        UseMainWallSection = CBool(xn.InnerText)
                    Case "WallSectionTag"
                        WallSectionTag = xn.InnerText

                    Case "Xoff"
                        Xoff = xn.InnerText
                    Case "Top"
                        Top = xn.InnerText
                    Case "Bottom"
                        Bottom = xn.InnerText
                    Case "PositionOption"
                        PositionOption = xn.InnerText
                    Case "IsSlave"
                        IsSlave = CBool(xn.InnerText)
                    Case "LengthMode"
                        LengthMode = xn.InnerText
                    Case "TOP_CONNECTION_TYPE"
                        TOP_CONNECTION_TYPE = CInt(xn.InnerText)
                    Case "TOP_CONNECTED_ITEM_TAG"
                        TOP_CONNECTED_ITEM_TAG = xn.InnerText
                    Case "BOT_CONNECTION_TYPE"
                        BOT_CONNECTION_TYPE = CInt(xn.InnerText)
                    Case "BOT_CONNECTED_ITEM_TAG"
                        BOT_CONNECTED_ITEM_TAG = xn.InnerText


                    Case "ConnectionBotFixityType"
                        ConnectionBotFixityType = CInt(xn.InnerText)
                    Case "ConnectionTopFixityType"
                        ConnectionTopFixityType = CInt(xn.InnerText)
                    Case "StageManager"
                        ' A fresh manager is created so that a previously loaded stage state is
                        ' replaced rather than merged.
                        StageManager = New ItemActiveStateManager
                        StageManager.ReadXML(xn.ChildNodes)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' The target list is cleared first, so its previous contents are lost even if no element
        ''' nodes are found. Only "WallElement3D" children produce elements.
        ''' </summary>
        Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef WL As List(Of WallElement3D))
            WL.Clear()
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "WallElement3D"
                        Dim ee As New WallElement3D(False)
                        ee.ReadXML(xn.ChildNodes)
                        WL.Add(ee)
                End Select
            Next
        End Sub


        ''' <summary>
        ''' Linear search that returns the first element whose Tag equals TAG_TO_MATCH exactly. It
        ''' returns Nothing for a null list, an empty list or no match.
        ''' </summary>
        Shared Function ReturnFromTag(ByRef NN As List(Of WallElement3D), ByRef TAG_TO_MATCH As String) As WallElement3D
            If NN Is Nothing Then Return Nothing
            If NN.Count = 0 Then Return Nothing


            For I As Integer = 0 To NN.Count - 1

                If NN(I).Tag = TAG_TO_MATCH Then Return NN(I)
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Same search as ReturnFromTag, but it returns the index of the first match, or -1 when
        ''' there is none.
        ''' </summary>
        Shared Function ReturnIndexFromTag(ByRef NN As List(Of WallElement3D), ByRef TAG_TO_MATCH As String) As Integer
            If NN Is Nothing Then Return -1
            If NN.Count = 0 Then Return -1


            For I As Integer = 0 To NN.Count - 1

                If NN(I).Tag = TAG_TO_MATCH Then Return I
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Open-interval overlap test, so ranges that only touch do not count. Example: this
        ''' element spans 5 to 10; another spanning 0 to 5 fails the first check, while one spanning
        ''' 3 to 7 returns True.
        ''' </summary>
        Function ElementsOverlapSides(ByRef o As WallElement3D) As Boolean
            If o.Top <= Bottom Then Return False
            If o.Bottom >= Top Then Return False
            Return True
        End Function
        ''' <summary>
        ''' Returns indices into L of the elements that overlap this one. If this element is itself
        ''' in L and Top &gt; Bottom, its own index is included.
        ''' </summary>
        Function ListOfOverlapItems(ByRef L As List(Of WallElement3D)) As List(Of Integer)
            Dim oo As New List(Of Integer)
            For I As Integer = 0 To L.Count - 1
                If ElementsOverlapSides(L(I)) = True Then oo.Add(I)
            Next
            Return oo
        End Function
        ''' <summary>
        ''' Same open-interval test as the other overload, with explicit top and bottom elevations.
        ''' </summary>
        Function ElementsOverlapSides(ByRef ELT As Double, ByRef ELB As Double) As Boolean
            If ELT <= Bottom Then Return False
            If ELB >= Top Then Return False
            Return True
        End Function
        ''' <summary>
        ''' Unlike the overlap tests, both ends are inclusive. A leading -1 marks the wall segment
        ''' itself. Example: EL=5 with a segment spanning 0 to 10 gives -1 first; an element
        ''' spanning 2 to 5 is also added because EL equals its Top.
        ''' </summary>
        Shared Function ListOfElementIndexesAtElevation(ByRef EL As Double, ByRef L As List(Of WallElement3D), ByRef ELwallSEGTOP As Double, ByRef ELwallSEGBOT As Double) As List(Of Integer)
            Dim oo As New List(Of Integer), I As Integer
            If EL <= ELwallSEGTOP And EL >= ELwallSEGBOT Then oo.Add(-1)
            For I = 0 To L.Count - 1
                If EL <= L(I).Top And EL >= L(I).Bottom Then oo.Add(I)
            Next
            Return oo
        End Function

    End Class


    Public Class FEM3D_WallConnection
        ''' <summary>
        ''' Copies all seven fields, so changing the copy leaves the original unchanged.
        ''' </summary>
        Public Function clone() As FEM3D_WallConnection
            Dim MYCL As New FEM3D_WallConnection
            MYCL.TYPE = TYPE
            MYCL.Kx = Kx
            MYCL.Ky = Ky
            MYCL.Kz = Kz
            MYCL.KxROT = KxROT
            MYCL.kyROT = kyROT
            MYCL.KzROT = KzROT
            Return MYCL
        End Function
        Public TYPE As Integer = 0
        Public Kx As Double = 900000
        Public Ky As Double = 900000
        Public Kz As Double = 900000
        Public KxROT As Double = 1
        Public kyROT As Double = 1
        Public KzROT As Double = 1
        ''' <summary>
        ''' The element names written here are the ones ReadXML matches. The ID is written as an
        ''' attribute, which ReadXML does not read back.
        ''' </summary>
        Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "FEM3D_WallConnection")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Type", CStr(TYPE))
            w.WriteElementString("Kx", CStr(Kx))
            w.WriteElementString("Ky", CStr(Ky))
            w.WriteElementString("Kz", CStr(Kz))
            w.WriteElementString("KxROT", CStr(KxROT))
            w.WriteElementString("kyROT", CStr(kyROT))
            w.WriteElementString("KzROT", CStr(KzROT))
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Stiffness fields missing from the XML keep their current values, which are the field
        ''' defaults on a new instance.
        ''' </summary>
        Sub ReadXML(ByRef wn As XmlNodeList)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "Type"
                        TYPE = xn.InnerText
                    Case "Kx"
                        Kx = xn.InnerText
                    Case "Ky"
                        Ky = xn.InnerText
                    Case "Kz"
                        Kz = xn.InnerText
                    Case "KxROT"
                        KxROT = xn.InnerText
                    Case "kyROT"
                        kyROT = xn.InnerText
                    Case "KzROT"
                        KzROT = xn.InnerText
                End Select
            Next
        End Sub


    End Class

End Module
End Namespace
