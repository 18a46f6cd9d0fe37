Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics.Differentiation
Imports MathNet.Numerics.Integration
Imports MathNet.Numerics.Interpolation

Imports System.Math

Imports TriangleNet.Tools
Imports Clipper2Lib

Imports DEEPEX2014.DeepExCommon
Imports DEEPEX2014.DeepExCommon.DeepExMath

Namespace DEEPEX2014
Partial Module MOD_PARATIE

#Region "Third_Pass: ANCHOR LOCATIONS - SURFACE RING LOCATIONS"

    ''' <summary>
    ''' Fills DR_Side and the single-angle flags with one entry per stage of ST, returning them
    ''' through the ByRef arrays.
    ''' </summary>
    Public Function PARATIE_DetermineDrivingSidesAndSurfaceAnglesStage(ByRef ST As List(Of Stage), ByRef STF As List(Of Stage), ByRef MyW As WallResults, ByRef GWT As GroundWater, ByRef DS As DesignSection,
                                                ByRef MySoils As List(Of Soil), ByRef MyB As Boring, ByRef MyI As ProjectInformation, ByRef tempUserCode As General_SoilCode,
                                                ByRef UseSingleAlphaUphill() As Boolean, ByRef AlphaUphill() As Double, ByRef UseSingleAlphaDownHill() As Boolean, ByRef AlphaDownHill() As Double, ByRef DR_Side() As Integer, ByRef Windex As Integer, ByRef UseCustomLineMode As Boolean, ByRef DR_SideFinal As Integer, ByRef P3 As Project3D_Deep)
        'determine the alpha values for the surface
        'alpha up is the slope or stope the grade faces going up (away from the toe of the wall) and is always true or positive.
        'alpha down is the slope or stope opposite the up figure and can be negative or positive.
        'the driving side of the wall can be the alphaUp if it is positive or the alpha down, if negative.
        '  it can be both as well.

        Dim i As Integer
        Dim bNeg As Boolean = True 'use the uphill angle as single angle or down... this will return a true
        Dim bPos As Boolean = True 'use the down alpha as single alpha... this is the resulting bool for the uphill angle.
        Dim drive As Integer = 0    'set to zero because we are just defining the angles
        Dim tempUp As Double = 0    'used to determine the driving side up or down.
        Dim tempDown As Double = 0  'used to determine the driving side down or up.
        ' ReDim gives the caller new arrays, one slot per stage; with no stages they are empty and
        ' no loop runs.
        ReDim UseSingleAlphaUphill(ST.Count - 1)
        ReDim AlphaUphill(ST.Count - 1)
        ReDim UseSingleAlphaDownHill(ST.Count - 1)
        ReDim AlphaDownHill(ST.Count - 1)
        ReDim DR_Side(ST.Count - 1)
        Dim k As Integer = 0
        For i = 0 To ST.Count - 1
            bNeg = True
            bPos = True
            drive = 0
            tempUp = 0
            tempDown = 0
            ' STF is read at the same index as ST, so it needs at least as many stages.
            drive = DrivingSide(i, MyW, ST(i), STF(i), ST(i).Water, MyB, MyI.UnitSystem, MySoils, tempUserCode, DS, Windex, UseCustomLineMode, DS.Staging(Windex).MyWall, P3)
            DR_Side(i) = drive
        Next

        ' An undecided (zero) side copies the next nonzero side, negative included; e.g. [0, 0,
        ' -1, 0, 1] becomes [-1, -1, -1, 1, 1]. The last stage has no later stage, so the loop
        ' stops one short.
        For i = 0 To ST.Count - 2
            If DR_Side(i) = 0 Then
                For k = i + 1 To ST.Count - 1
                    If DR_Side(k) Then DR_Side(i) = DR_Side(k) : Exit For
                Next
            End If
        Next

        ' Stages still zero have no decided later stage; if DR_SideFinal is also zero they stay
        ' zero.
        For i = 0 To ST.Count - 1
            If DR_Side(i) = 0 Then DR_Side(i) = DR_SideFinal
        Next
        For i = 0 To ST.Count - 1
            'ignore stage if zero alpha of wall is entered
            If DR_Side(i) <= 0 Then bNeg = SingleStageSurfaceAlpha(tempDown, ST(i), 1) Else bNeg = SingleStageSurfaceAlpha(tempDown, ST(i), 0)
            If DR_Side(i) <= 0 Then bPos = SingleStageSurfaceAlpha(tempUp, ST(i), 0) Else bPos = SingleStageSurfaceAlpha(tempUp, ST(i), 1)
            'assign alpha uphill or down hill values
            UseSingleAlphaUphill(i) = bNeg
            AlphaUphill(i) = tempDown
            UseSingleAlphaDownHill(i) = bPos
            AlphaDownHill(i) = tempUp

        Next i

    End Function

#End Region

End Module
End Namespace
