Namespace DEEPEX2014.CalnotoCad
''' <summary>A drawing entity that has one position, by which it can be sorted and searched.</summary>
Public Interface searchableByPosition
    Function getPosition() As sVertexType
End Interface
End Namespace
