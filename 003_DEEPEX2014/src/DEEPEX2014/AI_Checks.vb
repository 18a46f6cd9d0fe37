' Plain data holders: a wall carries EI, EA and L values and a list of stages. Each stage carries
' left and right soil and water levels, its supports, and lists of lateral displacement and
' settlement.
Namespace DEEPEX2014
Public Class AIWall
    Public Property EI As Double


    Public Property EA As Double


    Public Property L As Double

    Public Property stages As New List(Of AIwallStage)
    ''' <summary>
    ''' ByRef makes no difference here, because the constructor only reads these Double arguments.
    ''' </summary>
    Public Sub New(ByRef EI As Double, ByRef L As Double, ByRef EA As Double)
        Me.EI = EI
        Me.L = L
        Me.EA = EA
    End Sub

End Class

Public Class AIwallStage

    Public Property SoilSurface_Left As Double


    Public Property SoilSurface_Right As Double

    Public Property Water_Left As Double


    Public Property Water_Right As Double

    Public supports As New List(Of AIwallsupport)
    Public LateralDisplacement As New List(Of Double)
    Public settlement As New List(Of Double)


End Class
Public Class AIwallsupport

    Public Property Z As Double

    Public Property EA As Double


End Class
End Namespace
