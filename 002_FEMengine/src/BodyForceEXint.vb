''' <summary>
''' Holds one element's body force as separate triangular and trapezoidal parts for X and for Z,
''' plus three extra values r1, r2 and r3. The untyped constructor arguments are converted to the
''' field types on assignment.
''' </summary>
Public Class BodyForceEXint
    Public elementId As Integer
    Public bodyforceXtriang As Double
    Public bodyforceXtrap As Double
    Public bodyforceZtriang As Double
    Public bodyforceZtrap As Double
    Public r1, r2, r3 As Double
    Public Sub New(ByVal elementid, ByVal bodyforceXtriang, ByVal bodyforceXtrap, ByVal bodyforceZtriang, ByVal bodyforceZtrap, ByVal r1, ByVal r2, ByVal r3)
        Me.elementId = elementid
        Me.bodyforceXtriang = bodyforceXtriang
        Me.bodyforceXtrap = bodyforceXtrap
        Me.bodyforceZtriang = bodyforceZtriang
        Me.bodyforceZtrap = bodyforceZtrap
        Me.r1 = r1
        Me.r2 = r2
        Me.r3 = r3
    End Sub
End Class
