Namespace DEEPEX2014
Module MOD_WallElement3DLegacy
    'This module is not part of the DeepEx library. It stores legacy Walltemplate objects which are used
    'by the wallgenerator
    Public Class WallTemplateWithLengths
        Public Name As String
        Public Lstart As Double
        Public Lend As Double
        Public WallTemplateTag As String
        Public WallTemplateIndex As String
        ''' <summary>
        ''' Each instance gets its own offset object, so moving one template's insertion never moves
        ''' another's.
        ''' </summary>
        Public Offset As New TemplateOffset
    End Class

    Public Class WallTemplate
        Public ConcSecs As New List(Of ConcreteSectionTemplate)
        Public Beams As New List(Of SteelBeamTemplate)
        Public Sheets As New List(Of SheetPileTemplate)
        Public WallSectionRef As Integer
        Public Description As String
    End Class

    Class TemplateOffset
        Public IsWorld As Boolean      'used for offset of walltemplate insertion. belonged to Walltemplate structur
        Public Rotation As Double
        Public x As Double
        Public y As Double
        Public z As Double
    End Class
    Public Class ConcreteSectionTemplate
        Public ConcSec As New MOD_ConcreteSections.ConcreteSection(0)
        Public ConcDet As New MOD_ConcreteDetailSection.ConcreteDetailedSection
        Public Offset As New TemplateOffset 'in template, a displacement for insertion of concrete
    End Class
    Class SheetPileTemplate
        ''' <summary>
        ''' Unlike Offset, the sheet pile and polygon are not created here and stay Nothing until
        ''' assigned.
        ''' </summary>
        Public MySheet As MOD_SheetPiles.SheetPile
        Public MyPoly As sPolygonCl
        Public SectionArrange As Integer
        Public Offset As New TemplateOffset
    End Class
    Class SteelBeamTemplate
        ''' <summary>
        ''' The beam stays Nothing until assigned; only the offset exists from construction.
        ''' </summary>
        Public MyBeam As MOD_SteelBeams.SteelBeam
        Public Offset As New TemplateOffset
    End Class
End Module
End Namespace
