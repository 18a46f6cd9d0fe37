Imports System.Drawing
Namespace DEEPEX2014
''' <summary>One piece of text of a math line: normal, subscript (kind 1) or exponent (kind 2).</summary>
Public Class mItem
    Public meat As String
    Public fnt As Font
    Public origin As Point
    Public measure As SizeF
    Public kind As Integer
    Private Shared ReadOnly g As Graphics = Graphics.FromImage(New Bitmap(1, 1))
    Public Sub New(ByVal text As String, ByVal size As Single, ByVal kind As Integer)
        meat = text
        Me.kind = kind
        fnt = New Font("Times New Roman", size)
        measure = g.MeasureString(meat, fnt)
    End Sub
End Class

''' <summary>Numerator or denominator: items in a row, optionally under a root bar (rpoint, w - rcap).</summary>
Public Class mPart
    Public el As New List(Of mItem)
    Public root As Boolean
    Public rpoint As Point
    Public rcap As Integer = 2
    Public origin As Point
    Public w As Integer
    Public h As Integer
    Public Const FontSize As Single = 12
    Public Sub setRoot()
        root = True
        el.Insert(0, New mItem(ChrW(&H221A), FontSize, 0))
    End Sub
    Public Sub addNorm(ByVal s As String)
        el.Add(New mItem(s, FontSize, 0))
    End Sub
    Public Sub addSub(ByVal s As String)
        el.Add(New mItem(s, FontSize * 0.7F, 1))
    End Sub
    Public Sub addExp(ByVal s As String)
        el.Add(New mItem(s, FontSize * 0.7F, 2))
    End Sub
    Public Function getWidth() As Integer
        Dim ww As Single = 0
        For Each it In el : ww += it.measure.Width * 0.85F : Next
        w = CInt(Math.Ceiling(ww))
        Return w
    End Function
    Public Function getHeight() As Integer
        Dim hh As Single = 0
        For Each it In el
            hh = Math.Max(hh, it.measure.Height + If(it.kind = 0, 0, it.measure.Height / 2))
        Next
        h = CInt(Math.Ceiling(hh))
        Return h
    End Function
    ''' <summary>Places the items left to right from origin: subscripts lowered, exponents raised by half their height.</summary>
    Public Sub arrange()
        getWidth()
        getHeight()
        Dim x As Single = origin.X
        Dim baseH As Single = mItemHeight()
        For Each it In el
            Dim y As Single = origin.Y
            If it.kind = 1 Then y += baseH - it.measure.Height / 2
            If it.kind = 2 Then y -= it.measure.Height / 3
            it.origin = New Point(CInt(x), CInt(y))
            x += it.measure.Width * 0.85F
        Next
        If root AndAlso el.Count > 0 Then rpoint = New Point(CInt(origin.X + el(0).measure.Width * 0.6F), origin.Y + 2)
    End Sub
    Private Function mItemHeight() As Single
        For Each it In el
            If it.kind = 0 Then Return it.measure.Height
        Next
        Return FontSize
    End Function
End Class

''' <summary>
''' One element of a math line: a numerator over a denominator with a bar at middle (or, when
''' simple, the numerator alone), optionally under a root sign rt.
''' </summary>
Public Class mFrac
    Public num As New mPart
    Public den As New mPart
    Public root As Boolean
    Public simple As Boolean = True
    Public rt As New mItem(ChrW(&H221A), 18, 0)
    Public origin As Point
    Public middle As Point
    Public w As Integer
    Public h As Integer
    Public Function getWidth() As Integer
        w = If(simple, num.getWidth, Math.Max(num.getWidth, den.getWidth))
        Return w
    End Function
    Public Function getHeight() As Integer
        h = If(simple, num.getHeight, num.getHeight + den.getHeight + 4)
        Return h
    End Function
    ''' <summary>Space kept after the element: a fraction keeps 4 more than plain text.</summary>
    Public Function getPush() As Integer
        Return If(simple, 0, 4)
    End Function
    ''' <summary>Centres numerator and denominator on the bar below the numerator; the root sign sits left of origin.</summary>
    Public Sub arrange()
        getWidth()
        getHeight()
        Dim x As Integer = origin.X
        If root Then
            rt.origin = New Point(origin.X, origin.Y - 2)
            x += CInt(rt.measure.Width)
        End If
        num.origin = New Point(x + (w - num.w) \ 2, origin.Y)
        num.arrange()
        middle = New Point(x, origin.Y + num.h + 1)
        If Not simple Then
            den.origin = New Point(x + (w - den.w) \ 2, middle.Y + 3)
            den.arrange()
        End If
    End Sub
End Class
End Namespace
