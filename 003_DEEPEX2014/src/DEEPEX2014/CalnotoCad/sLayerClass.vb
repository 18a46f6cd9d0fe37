' Holds one drawing layer's attributes: name, color index, linetype, scale, weight and the on,
' frozen and locked flags. Two values are derived inside setters: setting acadColor also fills the
' Friend color through sg_helper.getDXFcolor, and setting linetype recomputes flagDefaultLinetype,
' so both constructors assign through these properties. clone builds a fresh layer from the public
' attributes, and toString lays them out as one padded text row.
Namespace DEEPEX2014.CalnotoCad
Public Class sLayerClass
    Private _acadColor As Integer = 7
    Private _linetype As String
    Public Property name As String = "0"
    Public Property linetype As String
        Get
            Return _linetype
        End Get
        Set(ByVal value As String)
            _linetype = value
            ' The comparison ignores case, so "continuous" or "Default" set the flag True, and any
            ' other name sets it False.
            If value.ToUpper = "CONTINUOUS" Or value.ToUpper = "DEFAULT" Then
                Me.flagDefaultLinetype = True
            Else
                Me.flagDefaultLinetype = False
            End If
        End Set
    End Property
    Public Property acadColor As Integer
        Get
            Return _acadColor
        End Get
        Set(ByVal value As Integer)
            _acadColor = value
            color = sg_helper.getDXFcolor(value)
        End Set
    End Property
    Public Property lineTypeScale As Double = 1
    Public Property lineWeight As Short = 1
    Public Property handle As Long
    Friend Property color As Color
    Public Property tag As String
    Public Property isLayerON As Boolean = True
    Public Property isLayerFrozen As Boolean = False
    Public Property isLayerLocked As Boolean = False
    Public Property flagDefaultLinetype As Object = True
    Public Sub New()
        Me.name = "0"
        ' Going through the setter here fills color, which the field initializers alone leave
        ' unset.
        Me.acadColor = 7
        Me.linetype = "Continuous"
    End Sub
    Public Sub New(ByVal paramName As String, Optional ByVal paramColor As Integer = 7, Optional ByVal paramLinetype As String = "Continuous")
        Me.name = paramName
        Me.acadColor = paramColor
        Me.linetype = paramLinetype
    End Sub
    Public Function getColor() As Color
        Try
            Return color
        Catch ex As Exception
            color = sg_helper.getDXFcolor(Me.acadColor)
        End Try
    End Function
    Friend Function clone() As sLayerClass
        Dim out As New sLayerClass
        out.acadColor = Me.acadColor
        ' linetype is assigned further down, and its setter recomputes this flag, so the copy ends
        ' with the flag derived from linetype. handle is not copied, and color is rebuilt by the
        ' acadColor setter.
        out.flagDefaultLinetype = Me.flagDefaultLinetype
        out.isLayerFrozen = Me.isLayerFrozen
        out.isLayerLocked = Me.isLayerLocked
        out.isLayerON = Me.isLayerON
        out.linetype = Me.linetype
        out.lineTypeScale = Me.lineTypeScale
        out.lineWeight = Me.lineWeight
        out.name = Me.name
        out.tag = Me.tag
        Return out
    End Function
    Friend Function toString() As String
        Dim sb As New System.Text.StringBuilder
        ' Each field plus ", " is padded to a fixed width of 22, 25, 5 and 12 characters. For
        ' example, color 7 gives "7, ", padded to five characters. Longer values are not cut and
        ' push later columns to the right.
        sb.Append((Me.tag + ", ").PadRight(22))
        sb.Append((Me.name + ", ").PadRight(25))
        sb.Append((Me.acadColor.ToString + ", ").PadRight(5))
        sb.Append((Me.linetype + ", ").PadRight(12))
        ' ON is shown only when the layer is on and not frozen, so a locked layer can still show
        ' ON.
        If Me.isLayerFrozen = False And Me.isLayerON = True Then
            sb.Append(" ON, ")
        Else
            sb.Append("OFF, ")
        End If
        If Me.lineWeight = 1 Then
            sb.Append("1")
        Else
            sb.Append(Me.lineWeight.ToString)
        End If
        Return sb.ToString
    End Function
End Class
End Namespace
