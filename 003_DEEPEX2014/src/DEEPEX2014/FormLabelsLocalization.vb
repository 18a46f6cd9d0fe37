' A plain data holder for the localized labels of one control: its name, type, tag, display text,
' description, and screen-tip caption and description. Each value sits in its own string field,
' and the matching property reads and writes it with no checks.
Namespace DEEPEX2014
Public Class FormLabelsLocalization
    ''' <summary>
    ''' Every field starts as an empty string, so a property read before any assignment returns ""
    ''' rather than Nothing; a setter can still store Nothing.
    ''' </summary>
    Private _name As String = ""
    Private _type As String = ""
    Private _tag As String = ""
    Private _text As String = ""
    Private _description As String = ""

    ''' <summary>
    ''' Only the seven-argument AddControl in FormLabelsLocalizationSet fills these two; the
    ''' five-argument overload leaves them empty.
    ''' </summary>
    Private _tipCaption As String = ""
    Private _tipDescription As String = ""


    ''' <summary>
    ''' Has no work to do, since all values arrive later through the property setters.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Property ControlName As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property
    Public Property ControlType As String
        Get
            Return _type
        End Get
        Set(value As String)
            _type = value
        End Set
    End Property
    Public Property ControlTag As String
        Get
            Return _tag
        End Get
        Set(value As String)
            _tag = value
        End Set
    End Property

    Public Property ControlText As String
        Get
            Return _text
        End Get
        Set(value As String)
            _text = value
        End Set
    End Property

    Public Property ControlDescription As String
        Get
            Return _description
        End Get
        Set(value As String)
            _description = value
        End Set
    End Property

    Public Property ControlTipCaption As String
        Get
            Return _tipCaption
        End Get
        Set(value As String)
            _tipCaption = value
        End Set
    End Property

    Public Property ControlTipDescription As String
        Get
            Return _tipDescription
        End Get
        Set(value As String)
            _tipDescription = value
        End Set
    End Property


End Class
End Namespace
