Imports System.Drawing
Imports System.Windows.Forms
Namespace DEEPEX2014
''' <summary>
''' Base of the pile (non-helical) sections: each section kind works out its own area, inertia,
''' dimensions, elastic section for the p-y model and drawings. percentage and previousSectionId
''' describe a tapered (non-prismatic) pile between the previous section and this one.
''' </summary>
Public MustInherit Class ParentSection
    Public Name As String = ""

    Public MustOverride Function getE()
    Public MustOverride Function getI(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    ''' <summary>Inertia about the other axis; the same as getI for sections with two equal axes.</summary>
    Public Overridable Function getIz(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        Return getI(percentage, previousSectionId, isNonPrismatic)
    End Function
    Public MustOverride Function getA(Optional ByVal Isplugged As Boolean = False, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    Public MustOverride Function getAbearing(Optional ByVal Isplugged As Boolean = False, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    Public MustOverride Function getD(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    Public MustOverride Function getDside(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal tampered As Boolean = False)
    Public MustOverride Function getPerimeter(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    Public MustOverride Function getOmega(Optional ByRef tampered As Object = False, Optional ByRef previousSectionid As Object = 0, Optional ByRef Li As Object = 0)
    Public MustOverride Function getExternalMaterial()
    Public MustOverride Function getSectionDescription(Optional ByVal istampered As Boolean = False, Optional ByRef D2 As Single = 0, Optional ByRef Tp2 As Single = 0) As Object
    Public MustOverride Function getElasticSection(id As Object, scaleA As Object, scaleX As Object, scaleE As Object, scaleI As Object,
                                                   Optional istapered As Object = False, Optional ByRef previoussectionid As Object = 0, Optional ByRef percentage As Object = 1)
    ''' <summary>Keeps the section's material indexes inside the project's material tables; nothing to keep by default.</summary>
    Public Overridable Function CheckMaterialIndexes()
        Return True
    End Function
    Public Overridable Function cloneMe()
        Return MemberwiseClone()
    End Function
    Public MustOverride Sub DrawSection(ByRef illustration As PictureBox, ByRef graphics As Graphics, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    Public MustOverride Sub DrawSide(ByRef illustration As PictureBox, ByRef graphics As Graphics, ByRef mybuffer As BufferedGraphics, ByVal Lall As Single, ByVal DL As Single, ByVal Li As Single,
                                     ByVal scaleX As Single, ByVal scaleY As Single, ByVal pointofAxis As Single, Optional ByVal isNonPrismatic As Boolean = False, Optional ByVal previousSectionId As Integer = 0)
End Class
End Namespace
