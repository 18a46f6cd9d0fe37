' Accumulates external loads onto a slope slice. Point forces add to QsurX, and optionally to
' QsurY, and can add a moment about the slice's mid-base point to MFX. Nail forces are split into
' Nnails and FrNail components. A surcharge distributed along a segment is integrated into
' horizontal and vertical resultants, each placed at its trapezoid centroid and passed through the
' point-force routine. Every routine adds to the existing totals, so repeated calls keep summing.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MOD_MuCodes
Imports DEEPEX2014.DeepExColorSetup
Imports DeepEx
Imports GMap.NET.WindowsForms
Imports System.Security.Cryptography

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlopeSlice


        '------------------------------------------------------------------------------------------------------'
        '------------------- Important EQ that used to find force and Moments reference point "The middle of the failure surface" '
        Public FrNail As Double

        Public Sub Force_GenerateMomentsForcesXYToSlices(ByRef Fx As Double, ByRef Fz As Double, ByRef X1 As Double, ByRef Z1 As Double, ByRef DRside As Integer, ByRef GenerateMomentOnSliceB As Boolean, ByRef OptionAddVerticalToSliceB As Boolean)
            QsurX += Fx
            ' Fz still contributes to the moment below even when it is not added to QsurY.
            If OptionAddVerticalToSliceB Then QsurY += Fz
            If GenerateMomentOnSliceB = True Then
                ' The lever arms are taken from the base midpoint, and the sign is mirrored for
                ' positive DRside. For example, with Fx=10, Fz=0, Z1=5, Zs1=2 and Zs2=4, the arm
                ' is 2, so MFX gains 20 here and loses 20 in the other branch.
                If DRside <= 0 Then
                    MFX += Fx * (Z1 - (Zs2 + Zs1) / 2) + Fz * (X1 - 0.5 * (Xs1 + Xs2))
                Else
                    MFX += -Fx * (Z1 - (Zs2 + Zs1) / 2) + Fz * (0.5 * (Xs1 + Xs2) - X1)
                End If
            End If
        End Sub

        ''-------------------- Nails ------------------------------------------------------------------------------'

        Public Sub Force_GenerateNormalNailForcesToSlices(ByRef F As Double, ByRef AngleRad As Double, ByRef DRside As Integer)
            ' The nail angle is combined with an, then the sine part goes to Nnails and the cosine
            ' part to FrNail.
            Nnails += (F) * Math.Sin(AngleRad + an) 'Find Normal N.
            FrNail += (F) * Math.Cos(AngleRad + an) 'Find Tang Fr.
        End Sub

        Public Sub Force_GenerateNormalNailForcesToSlices(ByRef F As Double, ByRef AngleRad As Double, ByRef DRside As Integer, TurnToABS As Boolean)
            Nnails += (F) * Math.Sin(AngleRad + an) 'Find Normal N.
            ' With TurnToABS set, the tangential part can only increase FrNail. Nnails is handled
            ' the same in both overloads.
            If TurnToABS Then
                FrNail += Math.Abs((F) * Math.Cos(AngleRad + an))    'Find Tang Fr turn to abs value
            Else
                FrNail += (F) * Math.Cos(AngleRad + an)
            End If

        End Sub


        '-------------Surcharge----------------------------------------------------------------------------------------'
        Public Sub Surcharge_GenerateMomentsForcesXYToSlice(ByRef Q1x As Double, 'point 1 point
                                                                    ByRef Q1z As Double,
                                                                  ByRef X1 As Double, 'left point
                                                                    ByRef Z1 As Double,
                                                                  ByRef Q2x As Double, 'point 2, right point
                                                                    ByRef Q2z As Double,
                                                                  ByRef X2 As Double,'right point
                                                                  ByRef Z2 As Double, ByRef DRside As Integer, ByRef GenerateMomentOnSliceB As Boolean, ByRef OptionAddVerticalToSliceB As Boolean)


            Dim Qx As Double
            Dim Qz As Double
            Dim dx As Double
            Dim XqC As Double
            Dim ZqC As Double


            ' dx is the true segment length, not its horizontal span.
            dx = Math.Sqrt(Math.Pow((X2 - X1), 2) + Math.Pow((Z2 - Z1), 2))
            ' Each resultant is the average intensity times the length. For example, Q1x=2, Q2x=4
            ' and dx=5 give Qx=15.
            Qx = 0.5 * (Q1x + Q2x) * dx
            Qz = 0.5 * (Q1z + Q2z) * dx
            ' Each component gets its own centroid from its own intensity profile. A zero
            ' resultant, or a failed centroid lookup, adds nothing.
            If Not Qx = 0 Then
                If Find_Centroid_TrapezoidVals(X1, Z1, X2, Q1x, Z2, Q2x, XqC, ZqC) Then
                    Force_GenerateMomentsForcesXYToSlices(Qx, 0, XqC, ZqC, DRside, GenerateMomentOnSliceB, OptionAddVerticalToSliceB)
                End If
            End If
            If Not Qz = 0 Then
                If Find_Centroid_TrapezoidVals(X1, Z1, X2, Q1z, Z2, Q2z, XqC, ZqC) Then
                    Force_GenerateMomentsForcesXYToSlices(0, Qz, XqC, ZqC, DRside, GenerateMomentOnSliceB, OptionAddVerticalToSliceB)
                End If
            End If
        End Sub

    End Class
End Module
End Namespace
