' Holds one layer's depth bounds and unit weights, with overridable input, resistance (Pu, y50)
' and recorder members that are empty here and filled in by subclasses. BottomStress derives a
' stress from stressZ and the layer thickness. Rult integrates Pu over a depth range, and
' newtonRapshon inverts that integral to find the depth at which the accumulated resistance
' reaches a target, so both depend on a subclass Pu.
Namespace DEEPEX2014
Public Class Layer


    Public zo As Single
    Public UnderWater As Boolean
    ''' <summary>
    ''' zi and zf bound the layer's depth range; BottomStress takes their difference as the
    ''' thickness.
    ''' </summary>
    Public zi As Single
    Public zf As Single
    Public zgeor As Double
    Public gb As Single
    Public gw As Single
    Public stressZ As Single


    ''' <summary>
    ''' Left empty, so every field is zero or False until a subclass input routine sets it.
    ''' </summary>
    Sub New()

        ' initializations should be in the instancing

    End Sub

    Overridable Sub inputSandAPI(ByVal gw As Object, ByVal startingDepth As Object, ByVal endingDepth As Object, ByVal angle As Object, ByVal Vstress As Object, ByVal specificWeight As Object, cyclic As Object, Optional Ksub As Object = 0)




    End Sub
    Overridable Sub inputClayMatlock(ByVal gw As Object, ByVal startingDepth As Object, ByVal endingDepth As Object, ByVal cu As Object, ByVal Vstress As Object, ByVal specificWeight As Object, ByVal J As Object, ByVal e50 As Object, ByVal cyclic As Object)

    End Sub
    Overridable Sub inputSandReese(ByVal gw As Object, ByVal startingDepth As Object, ByVal endingDepth As Object, ByVal angle As Object, ByVal Vstress As Object, ByVal specificWeight As Object, cyclic As Object, Optional K As Object = 0)

    End Sub
    Overridable Sub inputSiltReese(ByVal gw As Object, ByVal startingDepth As Object, ByVal endingDepth As Object, ByVal angle As Object, ByVal Cu As Object, ByVal Vstress As Object, ByVal specificWeight As Object, cyclic As Object, Optional K As Object = 0)
    End Sub
    Overridable Sub inputweakRockReese(ByVal gw As Object, ByVal startingDepth As Object, ByVal endingDepth As Object, ByVal qu As Object, ByVal Vstress As Object, ByVal specificWeight As Object, ByVal E As Object, ByVal RQD As Object, ByVal krm As Object)
    End Sub
    Overridable Sub inputStiffClayW(ByVal gw As Object, ByVal startingDepth As Object, ByVal endingDepth As Object, ByVal cu As Object, ByVal Vstress As Object, ByVal specificWeight As Object, ByVal e50 As Object, ByVal cyclic As Object)
    End Sub
    Overridable Sub inputStiffClayNW(ByVal gw As Object, ByVal startingDepth As Object, ByVal endingDepth As Object, ByVal cu As Object, ByVal Vstress As Object, ByVal specificWeight As Object, ByVal J As Object, ByVal e50 As Object, ByVal cyclic As Object, Optional N As Object = 1)
    End Sub


    Overridable Function Pu(ByVal z As Object, ByVal D As Object, ByVal theta As Object) As Object



    End Function
    Overridable Function y50(ByRef z As Object, ByVal D As Object) As Object

    End Function
    ''' <summary>
    ''' Example: stressZ 100, zi 2, zf 5, gb 8 gives 100 - 3 * 8 = 76.
    ''' </summary>
    Function BottomStress() As Object
        ' Under water gb already holds the buoyant weight (each subclass sets it to the unit
        ' weight less gw), as Pu uses it within the layer; e.g. 18 - 10 gives gb 8.
        Return stressZ - (zf - zi) * gb
    End Function
    ' under this line functions that calls the recorder subroutines
    Overridable Sub MaterialRecorder(ByVal materialId As Object, ByRef z As Object, ByVal D As Object, ByVal L As Object, ByVal a As Object, Optional Pmult As Object = 1, Optional Umult As Object = 1)


    End Sub
    Overridable Sub MaterialRecorderDeepFEM(ByRef Pfem() As Object, ByRef Ufem() As Object, ByVal materialId As Object, ByRef zz As Object, ByVal D As Object, ByVal L As Object, ByVal a As Object, Optional Pmult As Object = 1, Optional Umult As Object = 1)


    End Sub


    ''' <summary>
    ''' Trapezoidal integration of Pu from zinit to zfinal over stp equal slices; e.g. 0 to 4 with
    ''' stp 40 gives slices of 0.1, each adding the mean of Pu at its two ends times 0.1. With stp 0
    ''' the loop does not run and 0 is returned.
    ''' </summary>
    Function Rult(ByVal zinit As Double, ByVal zfinal As Double, ByVal D As Double, ByVal theta As Double, Optional ByVal stp As Single = 40) As Object
        ' this function calculates Ru
        Dim TotalStrength As Double = 0
        Dim Strength(stp - 1) As Double
        Dim z(stp - 1) As Double

        For i As Integer = 0 To stp - 1
            Dim zii As Object = zinit + (zfinal - zinit) * i / stp
            Dim zff As Object = zinit + (zfinal - zinit) * (i + 1) / stp

            Dim PuIni As Object = Pu(zii, D, theta)
            ' theta goes unchanged to every Pu call, so the whole integral uses one value.
            TotalStrength += (Pu(zff, D, theta) + Pu(zii, D, theta)) * ((zff) - zii) / 2
            z(i) = zff
            Strength(i) = TotalStrength

        Next
        Return TotalStrength
    End Function
    ''' <summary>
    ''' Newton's method on Rult(0, z, D, 0) = Ru, starting at zf; the derivative of the integral
    ''' with respect to its upper limit is Pu at that depth, so each step moves z by the residual
    ''' over Pu(z).
    ''' </summary>
    Function newtonRapshon(ByVal zf As Double, ByVal Ru As Double, ByVal D As Double) As Object
        Dim znr As Object = zf
        Dim Rulti As Double = Rult(0, znr, D, 0)
        Dim R As Double = Rult(0, znr, D, 0) - Ru
        Dim der As Double

        Dim i As Integer

        ' Stops when the residual is within 0.001 or after 100 steps, returning the last estimate
        ' in both cases.
        While Math.Abs(R) > 0.001 And i < 100

            der = Pu(znr, D, 0)
            znr = znr - R / der
            R = Rult(0, znr, D, 0) - Ru
            i += 1
        End While
        Return znr
    End Function


End Class
End Namespace
