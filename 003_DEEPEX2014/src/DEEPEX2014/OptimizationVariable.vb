' Represents one tunable soil parameter, picked by the material index SoilMat and a key in
' VarDescription, with its value and sampling bounds. modifyValue writes the value into the shared
' Project3D.Soils entry, and getCurrentValue reads it back. Both branch on the same nine keys and
' do nothing for any other key.
Namespace DEEPEX2014
Public Class OptimizationVariable
    Public SoilMat As Integer
    Public VarDescription As String
    Public value As Double
    Public valueMax As Double
    Public valueMin As Double

    ''' <summary>
    ''' Arguments come in the order value, minimum, maximum.
    ''' </summary>
    Sub New(ByRef soilmat As Integer, ByRef VarDescription As String, ByRef value As Double, ByRef valueMin As Double, ByRef ValueMax As Double)
        Me.SoilMat = soilmat
        Me.VarDescription = VarDescription
        Me.value = value
        Me.valueMin = valueMin
        Me.valueMax = ValueMax
    End Sub

    Function copyme() As OptimizationVariable
        Dim out As New OptimizationVariable(SoilMat, VarDescription, value, valueMin, valueMax)
        Return out
    End Function
    Function copyme_RandomSampling() As OptimizationVariable
        ' Rnd() lies in [0, 1), so the sample falls in [valueMin, valueMax). For example, bounds
        ' 20 and 40 with Rnd() at 0.25 give 25.
        Dim out As New OptimizationVariable(SoilMat, VarDescription, Rnd() * (valueMax - valueMin) + valueMin, valueMin, valueMax)
        Return out
    End Function

    Function getCurrentValue()
        Dim out
        Select Case VarDescription

            Case "FR"
                out = Project3D.Soils(SoilMat).FR
            Case "E"
                out = Project3D.Soils(SoilMat).E
            Case "Eoed"
                out = Project3D.Soils(SoilMat).Eoed
            Case "v"
                out = Project3D.Soils(SoilMat).v
            Case "c"
                out = Project3D.Soils(SoilMat).c
            Case "rEur"
                out = Project3D.Soils(SoilMat).rEur
            Case "Su"
                out = Project3D.Soils(SoilMat).Su
            Case "m"
                out = Project3D.Soils(SoilMat).m
            Case "Pref"
                out = Project3D.Soils(SoilMat).Pref
            Case Else
        End Select


        ' An unrecognized key leaves out unset, so Nothing is returned.
        Return out
    End Function

    Sub modifyValue()
        Select Case VarDescription

            Case "FR"
                Project3D.Soils(SoilMat).FR = value
            Case "E"
                Project3D.Soils(SoilMat).E = value
            Case "Eoed"
                Project3D.Soils(SoilMat).Eoed = value
            Case "v"
                Project3D.Soils(SoilMat).v = value
            Case "c"
                Project3D.Soils(SoilMat).c = value
            Case "rEur"
                Project3D.Soils(SoilMat).rEur = value
            Case "Su"
                Project3D.Soils(SoilMat).Su = value
            Case "m"
                Project3D.Soils(SoilMat).m = value
            Case "Pref"
                Project3D.Soils(SoilMat).Pref = value
            ' Any other key lands here and leaves the soil data unchanged.
            Case Else
        End Select
    End Sub
End Class
End Namespace
