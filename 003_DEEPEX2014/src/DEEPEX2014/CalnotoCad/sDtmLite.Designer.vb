Namespace DEEPEX2014.calnotoCad
Public Class sDtmLite
    Public Property vertexList As New List(Of sDtmVertexL)
    Public Property triangleList As New List(Of sDtmTriangleL)

    Friend Property vertexDictionary As New Dictionary(Of String, Integer)
    Public Property initialized As Boolean = False

    Friend Function initialize() As Boolean
        Dim nuLut As New Dictionary(Of Integer, Integer)

        Dim ouOk As Boolean = False

        For i = 0 To vertexList.Count - 1

            Dim thisVertex As sDtmVertexL = vertexList(i)
            nuLut.Add(thisVertex.id, i)
            thisVertex.id = i

        Next

        For Each thisTri In triangleList
            Dim v0 As Integer = CType(thisTri.v0, Integer)
            Dim v1 As Integer = CType(thisTri.v1, Integer)
            Dim v2 As Integer = CType(thisTri.v2, Integer)

            Try
                thisTri.v0 = nuLut(v0)
                thisTri.v1 = nuLut(v1)
                thisTri.v2 = nuLut(v2)
            Catch ex As Exception
                ouOk = True

            End Try
        Next
        generateVertexDictionary()
        If ouOk = False Then
            initialized = True
        End If
        Return ouOk
    End Function

    Friend Function generateVertexDictionary() As Boolean

        vertexDictionary.Clear()
        Dim ouOk As Boolean

        For i = 0 To vertexList.Count - 1
            Dim thisVertex As sDtmVertexL = vertexList(i)
            If Not thisVertex.name = "" Then
                If Not vertexDictionary.ContainsKey(thisVertex.name) Then
                    vertexDictionary.Add(thisVertex.name, i)

                End If
            End If
        Next

        Return ouOk
    End Function

    Class displayPolygon
        Public vertex As List(Of Single())
        Public ht As Single
    End Class

    Dim polygonCache As List(Of displayPolygon)

    Public Function getVertexByIndex(index As Integer) As sDtmVertexL
        If index >= 0 And index < vertexList.Count Then
            Return vertexList(index)
        Else
            Return Nothing
        End If
    End Function

    Public Function getVertexByName(vertexName As String) As sDtmVertexL


        If vertexDictionary.ContainsKey(vertexName) Then
            Return getVertexByIndex(vertexDictionary(vertexName))

        Else
            Return Nothing
        End If

    End Function

    Public Function getTriangle(index As Integer)
        If index >= 0 And index < triangleList.Count Then
            Return triangleList(index)
        Else
            Return Nothing
        End If
    End Function


    Friend Sub exportToXML(filename As String)

        Try
            Dim writer As New System.Xml.Serialization.XmlSerializer(Me.GetType())
            Using file As New System.IO.StreamWriter(filename)
                writer.Serialize(file, Me)
            End Using
        Catch ex As Exception
            Beep()
            Throw
        End Try

    End Sub

    Friend Function importFromXML(filename As String) As Boolean
        Dim ouOk As Boolean

        Try
            Dim reader As New System.Xml.Serialization.XmlSerializer(Me.GetType())
            Using file As New System.IO.StreamReader(filename)
                Dim thisDtmLit As sDtmLite = CType(reader.Deserialize(file), sDtmLite)

                vertexList = thisDtmLit.vertexList
                triangleList = thisDtmLit.triangleList
            End Using
            generateVertexDictionary()
            ouOk = True
        Catch ex As Exception
            ouOk = False
        End Try

        Return ouOk
    End Function

    Function getPolygonCache() As List(Of displayPolygon)
        Return polygonCache
    End Function


End Class
End Namespace
