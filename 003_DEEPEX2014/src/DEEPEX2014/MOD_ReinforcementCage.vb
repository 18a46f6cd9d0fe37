' Plain data classes describing reinforcement bars in a section. A two-point line group places
' Nbars bars of one Rebar between endpoints N1 and N2. Each endpoint is an x, y, c offset from an
' anchor chosen by PositionRef, and LongitudinalRef entries position the group along the member
' from a start, end, centre or other-node reference. The fields are created with New, so a fresh
' group always has endpoint and list objects.
Imports DEEPEX2014.MOD_Concrete

Namespace DEEPEX2014
Module MOD_ReinforcementCage

    Class ReinforcementCage
        Public Name As String
    End Class

    Class ReinforcementBarLine
        Public R As Rebar
        Public Name As String
    End Class

    Class ReinfTwoPointLineGroup
        Public R As Rebar
        Public Nbars As Integer
        Public N1 As New ReinfPosition
        Public N2 As New ReinfPosition
        ''' <summary>
        ''' Flags controlling whether bars sit at the line ends and whether an end point is used.
        ''' </summary>
        Public HasStartBar As Boolean
        Public HasEndBar As Boolean
        Public HasEndPoint As Boolean
        Public LONGPOS As New List(Of LongitudinalRef)
    End Class

    Class ReinfPosition
        Public RefPos As New PositionRef
        Public x As Double
        Public y As Double
        Public c As Double
    End Class

    Class PositionRef
        ''' <summary>
        ''' Anchor codes: 0 is absolute, and 1 to 8 step round the section from top through right,
        ''' bottom and left back to top-left.
        ''' </summary>
        Public Const ANCHOR_ABS As Integer = 0
        Public Const ANCHOR_TOP As Integer = 1
        Public Const ANCHOR_TOP_RIGHT_CORNER As Integer = 2
        Public Const ANCHOR_RIGHT As Integer = 3
        Public Const ANCHOR_BOTTOM_RIGHT As Integer = 4
        Public Const ANCHOR_BOTTOM As Integer = 5
        Public Const ANCHOR_BOTTOM_LEFT As Integer = 6
        Public Const ANCHOR_LEFT As Integer = 7
        Public Const ANCHOR_TOP_LEFT As Integer = 8
        Public ANCHOR_TYPE As Integer
    End Class

    Class LongitudinalRef
        Public Const POS_REF_START As Integer = 0
        Public Const POS_REF_END As Integer = 1
        Public Const POS_REF_CENTER As Integer = 2
        Public Const POS_REF_OTHER_NODE As Integer = 3
        ''' <summary>
        ''' Holds one of the POS_REF_ constants above; L is the distance measured from that
        ''' reference.
        ''' </summary>
        Public PositionRef As Integer
        Public L As Double
    End Class

End Module
End Namespace
