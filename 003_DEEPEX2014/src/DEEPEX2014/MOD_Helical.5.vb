' Holds per-plate results for a helical pile. These are plate geometry plus arrays indexed by MyN:
' compression and tension capacities, soil state, SPT values and p-y curves. DrawResult turns a
' stored capacity into screen arrows spread along the plate outline, either as pressure over the
' helix area or as force. ReturnDrawCoordinates gives the same plate end points without drawing.
' ReturnNetPastPressure derives a force from overconsolidation, and Copy deep-copies all arrays
' into another instance.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Clipper2Lib
Imports size_t = System.Int32
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODmath_cpx
Imports DEEPEX2014.MOD_Tiebacks
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_EFFORZI
Imports DEEPEX2014.MOD_Graph_Moment
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MOD_Materiali
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MODD3DMOD
Imports DEEPEX2014.MODDEXFEM
Imports DEEPEX2014.MODdxf
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_Helical
    Partial Public Class HelicPlateResults
        ''' <summary>
        ''' Plate center in model coordinates; Z is the vertical, mapped to screen rows against
        ''' MyI.Top.
        ''' </summary>
        Public Z, X, Y As Double
        Public D As Double
        Public T, Pitch As Double
        Public Ah As Double
        Public H As Double
        ''' <summary>
        ''' Each array is indexed by MyN, and CAPGEO's upper bound sets the count that Copy uses for
        ''' the soil and p-y arrays.
        ''' </summary>
        Public CAPGEO(), CAPGEOULT(), CAPGEO_TENS(), CAPGEOULT_TENS(), CAPSTR() As Double
        Public V_SVE(), c(), nQ(), PHI() As Double
        Public MySL() As Soil
        Public Esoil() As Double
        Public Gsoil() As Double
        Public MyNSPT(), MyNSPT_TENS() As Double
        Public MyPY(), MyPYtension() As PYresponse
        ''' <summary>
        ''' Any runtime error jumps to L0 and leaves the drawing partly done. RTYPE 0 draws bearing
        ''' pressure, capacity divided by Ah, with an Nq label. RTYPE 1 draws the total force. SCLR
        ''' converts the value to arrow length in pixels.
        ''' </summary>
        Public Sub DrawResult(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, ByRef H As Helical_Pile, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByVal MyPen As Pen, ByRef SCLR As Double, ByRef RTYPE As Integer, ByRef OptShowInTension As Boolean, ByRef OptPlaceTextAtBottom As Boolean, ByRef MyFont As Font)
            '-------------------------------------------
            'PLOTS PLATE RESISTANCE with arrows in top (or down) direction
            'ANGOLI!!!!!!!!
            '-------------------------------------------
            On Error GoTo L0
            Dim L As Double
            Dim W As Double
            Dim xp As Integer, yp As Integer
            Dim x1p As Integer, y1p As Integer
            Dim x2p As Integer, y2p As Integer
            Dim ss As Double
            Dim Q As Double, R As Double
            Dim stp As Integer = 5
            Dim DD As String
            Dim i As Integer
            Dim Pang As Double
            Dim tempAngle As Double
            Dim Alph As Double

            Dim scl As Double = MyG.ScaleX, sclY As Double = MyG.ScaleY

            ' L and W are the pixel half-extents of the plate segment, projected with the anchor
            ' angle. At angle 0, L = 0.5·scl·Pitch·ConvDX and W = 0.5·sclY·D·ConvDX, so a
            ' horizontal anchor draws the plate as a vertical segment of height D.
            L = 0.5 * scl * Pitch * MyI.ConvDX * Cos(H.Angle * Math.PI / 180) + 0.5 * scl * D * MyI.ConvDX * Sin(H.Angle * Math.PI / 180)
            W = 0.5 * sclY * Pitch * MyI.ConvDX * Sin(H.Angle * Math.PI / 180) + 0.5 * sclY * D * MyI.ConvDX * Cos(H.Angle * Math.PI / 180)
            ss = Max(2, scl * T * MyI.ConvDX)
            ' Screen position of the plate center: the model offset from the view's left and top,
            ' times the axis scales.
            xp = Xo + (X - MyI.Left) * scl
            yp = Yo + (MyI.Top - Z) * sclY
            x1p = xp - L
            y1p = yp - W
            x2p = xp + L
            y2p = yp + W
            Select Case RTYPE
                Case 0

                    ' A zero helix area shows zero pressure instead of dividing by zero.
                    If Ah > 0 Then
                        If Not OptShowInTension Then
                            Q = CAPGEO(MyN) / Ah
                        Else
                            Q = CAPGEO_TENS(MyN) / Ah
                        End If
                    Else
                        Q = 0
                    End If
                    R = Q * SCLR

                    ' Converts the anchor angle to screen direction. Tan is stretched by
                    ' ScaleY/ScaleX for unequal axis scales, and Atan only returns −90° to 90°, so
                    ' π is added for angles past 90°.
                    Pang = -H.Angle * Math.PI / 180
                    Pang = Math.Atan(Tan(Pang) * MyG.ScaleY / MyG.ScaleX)
                    If H.Angle > 90 Then
                        Pang += Math.PI
                    End If
                    Alph = Pang
                    ' Tension results point the arrows the opposite way.
                    If OptShowInTension Then Alph += Math.PI

                    ' About one arrow per 10 pixels of plate length. For L = 25, stp = 5: two end
                    ' arrows plus four between them.
                    stp = CInt(L * 2 / 10)
                    DrawLeader(g, x1p, y1p, R, Alph, 3, 0, " ", MyPen, MyFont, False)
                    If (stp > 1) Then
                        Dim xl As Double, yl As Double
                        For i = 1 To stp - 1
                            xl = x1p + 2 * L * i / stp
                            yl = y1p + 2 * W * i / stp
                            DrawLeader(g, xl, yl, R, Alph, 3, 0, " ", MyPen, MyFont, False)
                        Next
                    End If
                    DrawLeader(g, x2p, y2p, R, Alph, 3, 0, " ", MyPen, MyFont, False)


                    ' Moves the segment back by the arrow length R, so the line joins the arrow
                    ' tails.
                    x1p = xp - L - R * Cos(Alph)
                    y1p = yp - W - R * Sin(Alph)
                    x2p = xp + L - R * Cos(Alph)
                    y2p = yp + W - R * Sin(Alph)

                    g.DrawLine(MyPen, x1p, y1p, x2p, y2p)

                    If Not OptShowInTension Then
                        DD = "q= " & Math.Round(Q, 2) & Project3D.GeneralInfo.UnitS & _
                                ", Nq= " & Math.Round(nQ(MyN), 2) & _
                                ", F= " & Math.Round(CAPGEO(MyN), Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF

                        ' Bottom placement centers a tip label below the arrows, using a 200-pixel
                        ' measuring width.
                        If OptPlaceTextAtBottom Then
                            DD = "qTip= " & Math.Round(Q, 2) & Project3D.GeneralInfo.UnitS & _
                                    ", Ftip= " & Math.Round(CAPGEO(MyN), Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF
                            xp = xp - g.MeasureString(DD, MyFont, 200).Width / 2
                            yp = yp + 5 + R
                            g.DrawString(DD, MyFont, Brushes.Black, xp, yp)
                        Else
                            g.DrawString(DD, MyFont, Brushes.Black, xp + L, yp + W)
                        End If


                    Else
                        DD = "q= " & Math.Round(Q, 2) & Project3D.GeneralInfo.UnitS & _
                             ", F= " & Math.Round(CAPGEO_TENS(MyN), Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF
                        g.DrawString(DD, MyFont, Brushes.Black, x2p, y2p)

                    End If

                ' Force mode reuses the end-point and arrow layout, but the arrow angle is only
                ' the scale-adjusted anchor angle, and the label is drawn in red.
                Case 1
                    Q = CAPGEO(MyN)
                    If Ah > 0 Then
                        If Not OptShowInTension Then
                            Q = CAPGEO(MyN)
                        Else
                            Q = CAPGEO_TENS(MyN)
                        End If
                    Else
                        Q = 0
                    End If
                    R = Q * SCLR

                    tempAngle = -H.Angle * Math.PI / 180
                    tempAngle = Math.Atan(Tan(tempAngle) * MyG.ScaleY / MyG.ScaleX)
                    stp = CInt(L * 2 / 10)

                    DrawLeader(g, x1p, y1p, R, tempAngle, 3, 0, " ", MyPen, MyFont, False)
                    If (stp > 1) Then
                        Dim xl As Double, yl As Double
                        For i = 1 To stp - 1
                            xl = x1p + 2 * L * i / stp
                            yl = y1p + 2 * W * i / stp
                            DrawLeader(g, xl, yl, R, tempAngle, 3, 0, " ", MyPen, MyFont, False)
                        Next
                    End If
                    DrawLeader(g, x2p, y2p, R, tempAngle, 3, 0, " ", MyPen, MyFont, False)


                    x1p = xp - L - R * Cos(tempAngle)
                    y1p = yp - W - R * Sin(tempAngle)
                    x2p = xp + L - R * Cos(tempAngle)
                    y2p = yp + W - R * Sin(tempAngle)
                    g.DrawLine(MyPen, x1p, y1p, x2p, y2p)
                    DD = "F= " & Math.Round(Q, Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF
                    g.DrawString(DD, MyFont, Brushes.Red, xp + L, yp + W)
            End Select
L0:
        End Sub
        ''' <summary>
        ''' Returns the plate segment ends exactly as DrawResult computes them before it draws any
        ''' arrows.
        ''' </summary>
        Public Sub ReturnDrawCoordinates(ByRef MyN As Integer, ByRef H As Helical_Pile, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByVal MyPen As Pen, ByRef P1 As System.Drawing.PointF, ByRef P2 As System.Drawing.PointF)
            Dim L As Double
            Dim W As Double
            Dim xp As Integer, yp As Integer
            Dim ss As Double

            Dim scl As Double = MyG.ScaleX, sclY As Double = MyG.ScaleY

            L = 0.5 * scl * Pitch * MyI.ConvDX * Cos(H.Angle * Math.PI / 180) + 0.5 * scl * D * MyI.ConvDX * Sin(H.Angle * Math.PI / 180)
            W = 0.5 * sclY * Pitch * MyI.ConvDX * Sin(H.Angle * Math.PI / 180) + 0.5 * sclY * D * MyI.ConvDX * Cos(H.Angle * Math.PI / 180)
            ss = Max(2, scl * T * MyI.ConvDX)
            xp = Xo + (X - MyI.Left) * scl
            yp = Yo + (MyI.Top - Z) * sclY

            P1.X = xp - L
            P1.Y = yp - W
            P2.X = xp + L
            P2.Y = yp + W


        End Sub
        ''' <summary>
        ''' Force from the overconsolidation excess: max(OCR − 1, 0)·σ'v·Ah. For OCR 1.5, σ'v 2 and
        ''' Ah 0.5 this gives 0.5. An OCR at or below 1 gives 0.
        ''' </summary>
        Public Function ReturnNetPastPressure(ByRef MyN As Integer) As Double
            Dim res As Double
            res = Max(MySL(MyN).OCR - 1, 0) * Me.V_SVE(MyN) * Ah
            Return res
        End Function
        ''' <summary>
        ''' Creates the target when it is Nothing; because the argument is ByRef, the caller
        ''' receives the new object. When CAPGEO is missing, only geometry is copied.
        ''' </summary>
        Public Sub Copy(ByRef H As HelicPlateResults)
            If H Is Nothing Then H = New HelicPlateResults
            H.X = X
            H.Y = Y
            H.H = Me.H
            H.Z = Z
            H.D = D
            H.T = T
            H.Pitch = Pitch
            H.Ah = Ah
            If CAPGEO Is Nothing Then Exit Sub
            Dim Un As Integer
            Un = CAPGEO.GetUpperBound(0)
            Array_Copy(CAPGEO, H.CAPGEO)
            Array_Copy(CAPGEOULT, H.CAPGEOULT)
            Array_Copy(CAPGEO_TENS, H.CAPGEO_TENS)
            Array_Copy(CAPGEOULT_TENS, H.CAPGEOULT_TENS)
            Array_Copy(CAPSTR, H.CAPSTR)
            Array_Copy(V_SVE, H.V_SVE)
            Array_Copy(c, H.c)
            Array_Copy(nQ, H.nQ)
            Array_Copy(PHI, H.PHI)
            Array_Copy(Esoil, H.Esoil)
            Array_Copy(Gsoil, H.Gsoil)
            Array_Copy(MyNSPT, H.MyNSPT)
            Array_Copy(MyNSPT_TENS, H.MyNSPT_TENS)
            ' Soil entries are always created, so null sources become blank Soil objects rather
            ' than Nothing.
            ReDim H.MySL(Un)
            For I As Integer = 0 To Un
                H.MySL(I) = New Soil(False)
                If Not MySL(I) Is Nothing Then
                    MySL(I).CopyTo(H.MySL(I), False, False)
                End If
            Next

            ' The p-y arrays are sized from CAPGEO's bound, so the source curves need at least
            ' that many entries; each entry's P and y arrays are copied.
            If MyPY IsNot Nothing Then
                ReDim H.MyPY(Un)
                For I As Integer = 0 To Un
                    If MyPY(I).Name <> "" Then
                        H.MyPY(I).Name = MyPY(I).Name
                    End If
                    Array_Copy(MyPY(I).P, H.MyPY(I).P)
                    Array_Copy(MyPY(I).y, H.MyPY(I).y)

                Next
            End If
            If MyPYtension IsNot Nothing Then
                ReDim H.MyPYtension(Un)
                For I As Integer = 0 To Un
                    If MyPYtension(I).Name <> "" Then
                        H.MyPYtension(I).Name = MyPYtension(I).Name
                    End If
                    Array_Copy(MyPYtension(I).P, H.MyPYtension(I).P)
                    Array_Copy(MyPYtension(I).y, H.MyPYtension(I).y)

                Next
            End If

        End Sub

    End Class
End Module
End Namespace
