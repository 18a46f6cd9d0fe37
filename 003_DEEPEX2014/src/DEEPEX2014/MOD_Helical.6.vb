' Helical_Anchor holds a helical anchor's catalog, section, material, capacity and torque data,
' and ties it to a Tieback record in MyTB and a plate list in MyPlates. Draw maps the support's
' geometry from model to screen coordinates and draws the grout, helix plates, shaft and optional
' prestress and stress-check labels. ModifyUnits scales every dimensioned field by the factor for
' its dimension, can round the results, and then passes the same conversion to each plate.
' ToString writes a delimited record whose field order and version checks set the layout, then
' adds the tieback and plate records.
Imports DeepEx2

Namespace DEEPEX2014
Partial Module MOD_Helical

    Partial Public Class Helical_Anchor

        ''' <summary>
        ''' Name is written first in ToString and is copied into MyTB.Name just before the tieback
        ''' record is added.
        ''' </summary>
        Public Name As String

        ' CataLog Info
        Public MAN As String
        Public TEL As String
        Public WEB As String

        ' Element Info
        Public Dp As Double
        Public Tp As Double
        Public A As Double
        Public I As Double
        Public Sxx As Double
        Public Zxx As Double
        Public r As Double
        Public J As Double
        Public Ty As Double
        Public Tplastic As Double 'Torsional Strength
        ''' <summary>
        ''' When True, Draw sizes and spaces each plate from its own MyPlates entry and ToString
        ''' writes every plate; when False only MyPlates(0) is used.
        ''' </summary>
        Public UseDifferentPlates As Boolean 'Use different plates

        ' Anchor Capacity Info
        Public Nhelix As Integer
        ''' <summary>
        ''' After scaling by ConvDX, this is subtracted from Lfree + Lfix in Draw to place the first
        ''' plate along the support axis.
        ''' </summary>
        Public InitialOffset As Double

        Public Fy As Double
        Public Fu As Double
        Public E As Double

        'Capacy Info
        Public QuT As Double ' REPORTED/Ultimate Axial Capacity
        Public Qshaft As Double
        Public DFRP As Double
        Public DFRC As Double
        Public UseSoilBonds As Boolean
        Public IncludeShaftFriction As Double
        ''' <summary>
        ''' ShaftIsGrouted decides whether Draw draws the grout line over the fixed length;
        ''' ShaftGroutDiameter sets the least width of that line in pixels.
        ''' </summary>
        Public ShaftIsGrouted As Boolean
        Public ShaftGroutDiameter As Double

        ' Custom INFO Torque Analysis
        Public kT As Double ' Torsion kt*L for deflection Analysis
        Public TorqueRating As Double
        Public UseTorqueRatingMethod As Boolean

        ''' <summary>
        ''' ModifyUnits resets aC1 and aC2 on this tieback and scales its Clim1 and Clim2; Draw
        ''' reads FixColor from the anchor passed in, not from this field.
        ''' </summary>
        Public MyTB As Tieback

        ' Elastic Spring Modification
        Public ElasticModification As Double

        '################## Drawing SUB ###################
        Public Sub Draw(ByRef g As System.Drawing.Graphics, ByVal MySP As Support, ByVal MyTB As Helical_Anchor, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Drawing.Font)


            Dim SP1, SP2, TB1, TB2, tsx1, tsy1, tsx2, tsy2 As Integer
            Dim I, i1, i2, CX1, CY1, CX2, CY2 As Integer

            Dim Pn1 As New Drawing.Pen(Drawing.Color.DimGray)
            Dim tx, ty As Single
            Dim shdSB As New SolidBrush(Drawing.Color.Black)
            With MyG

                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY

                Dim XROT, YROT As Integer
                Dim XVAL, yval As Double
                ' XROT flips the axis and XVAL picks the edge that maps to Xo; e.g. Xmin 0, Xmax
                ' 50, X 10, ScaleX 4 gives 40 px normally and (10-50)*-1*4 = 160 px when reversed.
                If MyG.ReverseX = False Then
                    XROT = 1 : XVAL = MyG.Xmin
                Else
                    XROT = -1 : XVAL = MyG.Xmax
                End If

                If MyG.ReverseY = False Then
                    YROT = 1 : yval = MyG.Ymin
                Else
                    YROT = -1 : yval = MyG.Ymax
                End If

                'Position!!!
                TB1 = CInt(Xo + (MySP.X - XVAL) * XROT * ScaleX)
                ' TB1/TB2 are the screen position of the support head at (X, Z).
                TB2 = CInt(Yo + (MySP.Z - yval) * YROT * ScaleY)

                ' SP1/SP2 step back Lfree along the support angle; e.g. Angle 30 and Lfree 10 move
                ' 8.66 in X and 5 in Z.
                SP1 = CInt(Xo + (MySP.X - MySP.Lfree * (System.Math.Cos(MySP.Angle * (Math.PI) / 180)) - XVAL) * XROT * ScaleX)
                SP2 = CInt(Yo + (MySP.Z - MySP.Lfree * (System.Math.Sin(MySP.Angle * (Math.PI) / 180)) - yval) * YROT * ScaleY)

                ' tsx1/tsy1 are the tip, Lfree + Lfix from the head, so tip to SP is the fixed
                ' length and tip to TB is the whole shaft.
                tsx1 = CInt(Xo + (MySP.X - (MySP.Lfree + MySP.Lfix) * (System.Math.Cos(MySP.Angle * (Math.PI) / 180)) - XVAL) * XROT * ScaleX)
                tsy1 = CInt(Yo + (MySP.Z - (MySP.Lfree + MySP.Lfix) * (System.Math.Sin(MySP.Angle * (Math.PI) / 180)) - yval) * YROT * ScaleY)

                ' Inactive supports keep this dashed, wide grey pen.
                Pn1.Color = System.Drawing.Color.DimGray
                Pn1.DashStyle = Drawing2D.DashStyle.Dash
                Pn1.Width = 6

                If MySP.IsActive(MyStage) Then
                    Pn1.DashStyle = Drawing2D.DashStyle.Solid
                    Pn1.Color = Drawing.Color.Black
                    Pn1.Width = 2

                    ' Grout diameter converted to pixels; the 2 px floor keeps the line visible
                    ' when the grout is narrow or zero.
                    Pn1.Width = Math.Max(Pn1.Width, MyTB.ShaftGroutDiameter * MyI.ConvDX * ScaleX)

                    If ShowTransparentB Then Pn1.Color = Drawing.Color.FromArgb(TranLevel, Pn1.Color.R, Pn1.Color.G, Pn1.Color.B)

                    If MyTB.ShaftIsGrouted = True Then g.DrawLine(Pn1, tsx1, tsy1, SP1, SP2)

                    Pn1.Color = MyTB.MyTB.FixColor
                    Pn1.Width = Pn1.Width - 2


                End If
                If ShowTransparentB Then Pn1.Color = Drawing.Color.FromArgb(TranLevel, Pn1.Color.R, Pn1.Color.G, Pn1.Color.B)
                If MySP.IsActive(MyStage) Then Pn1.Color = Drawing.Color.Black

                ' Any exception from SupportStressColor is ignored, so the pen keeps the colour
                ' set just above and drawing goes on.
                Try
                    If ShowStressCheckB And MySP.IsActive(MyStage) Then Pn1.Color = MOD_DrawDeepEX2D.DrawDeepEX2D.SupportStressColor(MySP, MyStage, 2, ResultOptionB)
                Catch ex As Exception

                End Try

                If MyTB.ShaftIsGrouted = True Then g.DrawLine(Pn1, tsx1, tsy1, SP1, SP2)

                ' Half-extents of the plate glyph: pitch lies along the axis and diameter across
                ' it; e.g. Angle 0, Pitch 3, Dh 10, ConvDX 1, scales 2 give hx1 = 3 and hy1 = 10.
                Dim hx1 As Integer = CInt(0.5 * ScaleX * MyTB.MyPlates(0).Pitch * MyI.ConvDX * System.Math.Cos(MySP.Angle * (Math.PI) / 180) + 0.5 * ScaleY * MyTB.MyPlates(0).Dh * MyI.ConvDX * System.Math.Sin(MySP.Angle * (Math.PI) / 180))
                Dim hy1 As Integer = CInt(0.5 * ScaleX * MyTB.MyPlates(0).Pitch * MyI.ConvDX * System.Math.Sin(MySP.Angle * (Math.PI) / 180) + 0.5 * ScaleY * MyTB.MyPlates(0).Dh * MyI.ConvDX * System.Math.Cos(MySP.Angle * (Math.PI) / 180))
                ' The floors of 1 and 3 px keep plates visible when zoomed out or when the rotated
                ' extent rounds to zero.
                hx1 = Math.Max(System.Math.Abs(hx1), 1)
                hy1 = Math.Max(System.Math.Abs(hy1), 3)
                ' DEX Elements
                Dim th As Integer = CInt(Math.Max(2, ScaleX * MyTB.MyPlates(0).Th * MyI.ConvDX))
                ' Plate thickness in pixels, never thinner than 2 px.
                Pn1.Width = th
                ' Z is the distance from the head to the first plate; e.g. Lfree 10, Lfix 15,
                ' offset 0.5, ConvDX 1 gives Z = 24.5.
                Dim Z As Double = MySP.Lfree + MySP.Lfix - MyTB.InitialOffset * MyI.ConvDX ' DX initial Z position for draw
                Dim Z2 As Double
                If MyTB.UseDifferentPlates = False Then

                    ' Identical plates are set back from the first by whole multiples of
                    ' MyPlates(0).S; with Z = 24.5 and S = 3 they sit at 24.5, 21.5 and 18.5.
                    For I = 1 To MyTB.Nhelix
                        Z2 = (I - 1) * MyTB.MyPlates(0).S
                        i1 = CInt(Xo + (MySP.X - (Z - Z2) * System.Math.Cos(MySP.Angle * (Math.PI) / 180) - XVAL) * XROT * ScaleX)
                        i2 = CInt(Yo + (MySP.Z - (Z - Z2) * System.Math.Sin(MySP.Angle * (Math.PI) / 180) - yval) * YROT * ScaleY)
                        CX1 = i1 - hx1
                        CY1 = i2 - hy1
                        CX2 = i1 + hx1
                        CY2 = i2 + hy1

                        g.DrawLine(Pn1, CX1, CY1, CX2, CY2)

                    Next I

                Else
                    ' Starts at the first plate's position; the loop below moves from there toward
                    ' the head.
                    i1 = CInt(Xo + (MySP.X - Z * (System.Math.Cos(MySP.Angle * (Math.PI) / 180)) - XVAL) * XROT * ScaleX)
                    i2 = CInt(Yo + (MySP.Z - Z * (System.Math.Sin(MySP.Angle * (Math.PI) / 180)) - yval) * YROT * ScaleY)
                    For I = 1 To MyTB.Nhelix
                        Dim index As Integer = I - 1

                        hx1 = CInt(0.5 * ScaleX * MyTB.MyPlates(index).Pitch * MyI.ConvDX * System.Math.Cos(MySP.Angle * (Math.PI) / 180) + 0.5 * ScaleY * MyTB.MyPlates(index).Dh * MyI.ConvDX * System.Math.Sin(MySP.Angle * (Math.PI) / 180))
                        hy1 = CInt(0.5 * ScaleX * MyTB.MyPlates(index).Pitch * MyI.ConvDX * System.Math.Sin(MySP.Angle * (Math.PI) / 180) + 0.5 * ScaleY * MyTB.MyPlates(index).Dh * MyI.ConvDX * System.Math.Cos(MySP.Angle * (Math.PI) / 180))
                        hx1 = Math.Max(System.Math.Abs(hx1), 1)
                        hy1 = Math.Max(System.Math.Abs(hy1), 3)

                        ' The first plate gets no step, so it is drawn at Z itself.
                        Z2 = If(I > 1, MyTB.MyPlates(index).S, 0.0)
                        ' Here i1 and i2 carry over from the previous plate, so each step after
                        ' the first adds this plate's spacing onto the position already reached.
                        i1 = CInt(i1 + Z2 * (System.Math.Cos(MySP.Angle * (Math.PI) / 180)) * XROT * ScaleX)
                        i2 = CInt(i2 + Z2 * (System.Math.Sin(MySP.Angle * (Math.PI) / 180)) * YROT * ScaleY)
                        CX1 = i1 - hx1
                        CY1 = i2 - hy1
                        CX2 = i1 + hx1
                        CY2 = i2 + hy1

                        g.DrawLine(Pn1, CX1, CY1, CX2, CY2)


                    Next I


                End If
                ' Shaft
                Pn1.Width = Math.Max(2, MyTB.Dp * MyI.ConvDX * ScaleX)
                ' The shaft runs from tip to head, at least 2 px wide, with its width taken from
                ' Dp.
                Pn1.Color = Drawing.Color.DimGray
                If MySP.IsActive(MyStage) Then Pn1.Color = Drawing.Color.DarkGray

                If ShowTransparentB Then Pn1.Color = Drawing.Color.FromArgb(TranLevel, Pn1.Color.R, Pn1.Color.G, Pn1.Color.B)
                ' Stress colour index 1 is used for the shaft and 2 for the grout line above.
                If MySP.IsActive(MyStage) And ShowStressCheckB Then Pn1.Color = MOD_DrawDeepEX2D.DrawDeepEX2D.SupportStressColor(MySP, MyStage, 1, ResultOptionB)
                g.DrawLine(Pn1, tsx1, tsy1, TB1, TB2)

                If MySP.IsPrestressed(MyStage) And MySP.IsActive(MyStage) Then
                    ' Prestress per unit spacing, rounded to a whole number; e.g. Prestress 300
                    ' and S 2 give "p 150 " followed by UnitF/UnitL.
                    Dim value As String = "p " & System.Math.Round(MySP.Prestress(MyStage) / MySP.S) & " " & MyI.UnitF & "/" & MyI.UnitL
                    ' Centres the label roughly on the grout segment, allowing about 5 px per
                    ' character.
                    tx = CSng(((tsx1 + SP1) / 2) - value.Length * 5)
                    ty = CSng((tsy1 + SP2) / 2 - 6)
                    g.DrawString(value, MyFont, shdSB, tx, ty)
                End If


                If MySP.IsActive(MyStage) And ShowStressCheckB And Show_MinMax Then
                    Dim valueSTR, valueGEO As String
                    ' Global envelope values win over stage envelopes because they are assigned
                    ' last.
                    valueGEO = System.Math.Round(MySP.StressCheckGEO(MyStage), 3)
                    If Show_Envelopes Then valueGEO = Math.Round(MySP.StressCheckMaxGEO, 3)
                    If Show_GlobalEnvelopes Then valueGEO = Math.Round(MySP.StressCheckMaxGEOGlobal, 3)
                    valueGEO = "GEO= " & valueGEO

                    valueSTR = System.Math.Round(MySP.StressCheckSTR(MyStage), 3)
                    If Show_Envelopes Then valueSTR = Math.Round(MySP.StressCheckMaxSTR, 3)
                    If Show_GlobalEnvelopes Then valueSTR = Math.Round(MySP.StressCheckMaxSTRGlobal, 3)
                    valueSTR = "STR= " & valueSTR

                    Dim value As String = valueGEO & vbCrLf & valueSTR
                    ' Ang2 is 1 when the cosine is positive and 0 when it is negative, so the
                    ' label ends at the tip or starts there.
                    Dim Ang2 As Double = System.Math.Cos(MySP.Angle * (Math.PI) / 180) / Math.Abs(System.Math.Cos(MySP.Angle * (Math.PI) / 180))
                    If Ang2 < 0 Then Ang2 = 0
                    tx = CSng(tsx1 - g.MeasureString(value, MyFont, 200).ToSize.Width * Ang2)
                    ty = CSng(tsy1 - 0.5 * g.MeasureString(value, MyFont, 200).ToSize.Height)
                    g.DrawString(value, MyFont, shdSB, tx, ty)

                End If

            End With
            ' The pen and brush are created in this method, so they are released here.
            Pn1.Dispose()
            shdSB.Dispose()
        End Sub


        '##############Modify UNITS SUB, using the MyUnit class #####################
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)

            With Me

                ' Each field is multiplied by the factor for its dimension; e.g. Dp 3 with U.Dx
                ' 25.4 becomes 76.2.
                Dp *= U.Dx
                Tp *= U.Dx
                A *= U.Dx
                I *= U.I
                Sxx *= U.Sx
                Zxx *= U.Sx
                r *= U.Dx
                J *= U.I

                Ty *= U.M
                Tplastic *= U.M

                InitialOffset *= U.L

                Fy *= U.fc
                Fu *= U.fc
                E *= U.E

                QuT *= U.F
                Qshaft *= U.F
                ' kT is per unit length, so it takes the reciprocal of the length factor.
                kT *= 1 / U.L
                TorqueRating *= U.M

                MyTB.aC1 = 0.8 ' Force Conversion as the user is not aware of this properity and hold constant
                MyTB.aC2 = 0.5 ' Force Conversion as the user is not aware of this properity and hold constant

                ' Clim1, Clim2 and LimitSVE are stresses and use the stress factor S.
                MyTB.Clim1 *= U.S
                MyTB.Clim2 *= U.S
                LimitSVE *= U.S

                ' Each value is rounded to the number of digits U gives for its dimension.
                If DoRound = True Then
                    Dp = Math.Round(Dp, U.rDx)
                    Tp = Math.Round(Tp, U.rDx)
                    A = Math.Round(A, U.rDx)
                    I = Math.Round(I, U.rI)
                    Sxx = Math.Round(Sxx, U.rSx)
                    Zxx = Math.Round(Zxx, U.rSx)
                    r = Math.Round(r, U.rDx)
                    J = Math.Round(J, U.rI)
                    Ty = Math.Round(Ty, U.rM)
                    Tplastic = Math.Round(Tplastic, U.rM)
                    InitialOffset = Math.Round(InitialOffset, U.rL)
                    Fy = Math.Round(Fy, U.rfc)
                    Fu = Math.Round(Fu, U.rfc)
                    E = Math.Round(E, U.rE)
                    QuT = Math.Round(QuT, U.rF)
                    Qshaft = Math.Round(Qshaft, U.rF)
                    kT *= (1 / U.L)
                    TorqueRating = Math.Round(TorqueRating, U.rM)
                End If

                For I As Integer = 0 To (.MyPlates.Count - 1)
                    .MyPlates(I).ModifyUnits(U, DoRound)
                Next


            End With

        End Sub

        '#################OUTPUT STRING FUNCTION#########################
        '################################################################
        Public Function ToString(ByRef D As String, ByRef MyVER As Double) As String

            ' Empty text fields are replaced in the object itself by a single space, so none of
            ' them is written as an empty field.
            If Me.Name = "" Then Me.Name = " "
            If Me.MAN = "" Then Me.MAN = " "
            If Me.TEL = "" Then Me.TEL = " "
            If Me.WEB = "" Then Me.WEB = " "

            Dim V As String

            ' V starts as Nothing, which concatenation treats as empty; Name ends its own line and
            ' every later field ends with D.
            V += Name & vbCrLf
            V += MAN & D
            V += TEL & D
            V += WEB & D

            V += Dp & D
            V += Tp & D
            V += A & D
            V += I & D
            V += Sxx & D
            V += Zxx & D

            V += r & D
            V += J & D

            V += Ty & D
            V += Tplastic & D
            ' The main record holds only the first plate's geometry and loads; other plates appear
            ' only in the plate records below.
            V += MyPlates(0).S & D
            V += MyPlates(0).Dh & D
            V += MyPlates(0).Th & D
            V += MyPlates(0).AhelixEffective & D
            V += MyPlates(0).Pitch & D
            V += Nhelix & D
            V += InitialOffset & D

            V += Fy & D
            V += Fu & D
            V += E & D

            V += QuT & D
            V += Qshaft & D
            V += DFRP & D
            V += DFRC & D

            V += UseLimitingEffectiveStress & D
            V += LimitSVE & D
            V += UseSoilBonds & D
            V += IncludeShaftFriction & D
            V += ShaftIsGrouted & D
            V += ShaftGroutDiameter & D

            V += MyPlates(0).Qs & D
            V += MyPlates(0).QsAll & D

            V += kT & D
            V += TorqueRating & D

            ' Fields added by version checks change the layout, so every later field moves for
            ' older version numbers.
            If MyVER >= 8.147 Then
                V += ElasticModification & D
            End If

            If MyVER >= 8.149 Then
                V += UseDifferentPlates & D
            End If

            ' UseTorqueRatingMethod ends the anchor line with vbCrLf instead of D.
            V += UseTorqueRatingMethod & vbCrLf

            MyTB.Name = Name 'I store name here, for TIE-BACK name is not used
            MOD_Tiebacks.TiebackToString(V, MyTB, D, MyVER)

            ' From 8.149, all plate records are added when UseDifferentPlates is True; otherwise
            ' only the first plate's record is added.
            If MyVER >= 8.149 Then
                If UseDifferentPlates Then
                    For I As Integer = 0 To (Me.MyPlates.Count - 1)
                        Dim U As String = MyPlates(I).ToString(D, MyVER)
                        V += U
                    Next I

                Else
                    Dim U As String = MyPlates(0).ToString(D, MyVER)
                    V += U
                End If
            End If

            Return V
        End Function



    End Class



End Module
End Namespace
