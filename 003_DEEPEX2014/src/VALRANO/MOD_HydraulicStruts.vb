' Writes strut data to delimited text, reads it back, and draws one strut support in a 2D section
' view. Each ToString/FromString pair writes fields in a fixed order, with DIVS between fields and
' CRLF at the end of each record. Each reader moves the shared position n forward through
' GetTextToCharNew, so it must read exactly what its writer wrote, in the same order. Defaults for
' plates and connections come from MainStrutSection.BM. The drawing routine works out the face and
' tail points in model units and maps them to pixels. Active struts go to DrawStrut2D, inactive
' ones are drawn dashed, and active ones get prestress and stress-check labels.
Option Strict Off
Option Explicit On

Imports System.Math
Imports DEEPEX2014.MOD_Some_Structural_Elements
Imports DEEPEX2014.MOD_RenveVo_IO
Imports DEEPEX2014.MODprojectInfo
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Clipper2Lib
Namespace DEEPEX2014
Partial Module MOD_HydraulicStruts

#Region "HydraulicStruts"
 

    Partial Public Class HydraulicStrut



        Public Function CapProfileToString(ByRef DIVS As String, ByRef MyVER As Double, ByRef C As StrutCapacityEnvelopeProfile) As String
            Dim str As String
            Dim i As Integer, n As Integer

            ' An empty name is replaced by a space, so the name line is never blank and the reader
            ' still finds text before the first CRLF.
            If C.Name = "" Then C.Name = " "
            str = C.Name & vbCrLf

            'Version 20191013
            str = str & C.IsAllowable & vbCrLf 'V20191013

            'Version 20190911
            str = str & C.UseCapProfile & vbCrLf  'V20190911

            '##############################################################################
            If C.P Is Nothing Then n = -1 Else n = C.P.GetUpperBound(0)
            ' Writes the upper bound, not the count, and -1 when there are no points. Three points
            ' write 2, then three lines of P DIVS L.
            str = str & n & vbCrLf
            If n >= 0 Then
                For i = 0 To n
                    str = str & C.P(i) & DIVS & C.L(i) & vbCrLf
                Next i
            End If
            CapProfileToString = str
        End Function
        Public Sub CapProfileFromString(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double, ByRef C As StrutCapacityEnvelopeProfile)
            Dim x As Integer
            Dim i As Integer

            ' Reads in the writer's order: name, IsAllowable, UseCapProfile, upper bound, then the
            ' point pairs. An empty name comes back as a single space.
            C.Name = GetTextToCharNew(e, n, vbCrLf)

            'Version 20191013
            C.IsAllowable = GetTextToCharNew(e, n, vbCrLf)

            'Version 20190911
            C.UseCapProfile = GetTextToCharNew(e, n, vbCrLf)

            '############################################
            x = GetTextToCharNew(e, n, vbCrLf)

            ' Both arrays are cleared first, so an upper bound of -1 leaves them Nothing, as the
            ' writer expects, and no data from the earlier profile survives.
            C.P = Nothing
            C.L = Nothing

            If x >= 0 Then


                ' The arrays were just cleared, so Preserve keeps nothing here. Each array gets
                ' x+1 elements, with indexes 0 to x.
                ReDim Preserve C.P(x)
                ReDim Preserve C.L(x)


                For i = 0 To x
                    C.P(i) = GetTextToCharNew(e, n, DIVS)
                    C.L(i) = GetTextToCharNew(e, n, vbCrLf)

                Next i


            End If
        End Sub
        Public Function StrutPlateToString(ByRef P As StrutPlateStiffenerConnection, ByRef DIVS As String, ByRef MyVER As Double) As String
            Dim str As String
            ' str starts as Nothing, which VB concatenation treats as empty. The order of these
            ' eleven fields must match StrutPlateFromString exactly, and only the last field ends
            ' with CRLF.
            str = str & P.HasStiffeners & DIVS
            str = str & P.Bpl & DIVS
            str = str & P.Dpl & DIVS
            str = str & P.Dstiff1 & DIVS
            str = str & P.LstBot & DIVS
            str = str & P.LstTop & DIVS
            str = str & P.Nstiff & DIVS
            str = str & P.ShapeType & DIVS
            str = str & P.Tplate & DIVS
            str = str & P.tStiff & DIVS
            str = str & P.UsePlate & vbCrLf
            StrutPlateToString = str
        End Function
        Public Sub StrutPlateFromString(ByRef e As String, ByRef n As Integer, ByRef P As StrutPlateStiffenerConnection, ByRef DIVS As String, ByRef MyVER As Double)
            ' Reads the same eleven fields in the writer's order. Every field but UsePlate stops
            ' at DIVS.
            P.HasStiffeners = GetTextToCharNew(e, n, DIVS)
            P.Bpl = GetTextToCharNew(e, n, DIVS)
            P.Dpl = GetTextToCharNew(e, n, DIVS)
            P.Dstiff1 = GetTextToCharNew(e, n, DIVS)
            P.LstBot = GetTextToCharNew(e, n, DIVS)
            P.LstTop = GetTextToCharNew(e, n, DIVS)
            P.Nstiff = GetTextToCharNew(e, n, DIVS)
            P.ShapeType = GetTextToCharNew(e, n, DIVS)
            P.Tplate = GetTextToCharNew(e, n, DIVS)
            P.tStiff = GetTextToCharNew(e, n, DIVS)
            P.UsePlate = GetTextToCharNew(e, n, vbCrLf)
        End Sub
        ''' <summary>
        ''' Sets only UsePlate, Tplate, ShapeType, Dpl and tStiff, and leaves the other plate fields
        ''' as they were. Dpl is 1.1 times the section depth rounded to a whole number, so D = 300
        ''' gives 330.
        ''' </summary>
        Public Sub ResetStrutPlate(ByRef P As StrutPlateStiffenerConnection)
            P.UsePlate = False
            P.Tplate = Me.MainStrutSection.BM.tP
            P.ShapeType = 0
            P.Dpl = Math.Round(Me.MainStrutSection.BM.D * 1.1, 0)
            P.tStiff = P.Tplate
        End Sub

        Public Function StrutConnectionToString(ByRef C As StrutConnection, ByRef DIVS As String, ByRef MyVER As Double) As String
            Dim str As String

            ' An empty ID becomes a space, so the first field before DIVS is never empty.
            If C.ID = "" Then C.ID = " "
            str = str & C.ID & DIVS

            'Version 20220125
            str = str & C.B & DIVS
            str = str & C.D & DIVS
            'Version 20170709
            str = str & C.Npl_Start & DIVS
            str = str & C.Npl_Strut & DIVS
            str = str & C.tP & DIVS
            'Version 20170419

            str = str & C.Type & vbCrLf

            StrutConnectionToString = str
        End Function

        Public Sub StrutConnectionFromString(ByRef e As String, ByRef n As Integer, ByRef C As StrutConnection, ByRef DIVS As String, ByRef MyVER As Double)

            ' Reads ID, B, D, Npl_Start, Npl_Strut, tP and Type in the order
            ' StrutConnectionToString writes them.
            C.ID = GetTextToCharNew(e, n, DIVS)
            C.B = GetTextToCharNew(e, n, DIVS)
            C.D = GetTextToCharNew(e, n, DIVS)

            'Version 20170709
            C.Npl_Start = GetTextToCharNew(e, n, DIVS)
            C.Npl_Strut = GetTextToCharNew(e, n, DIVS)
            C.tP = GetTextToCharNew(e, n, DIVS)
            'Version 20170419
            C.Type = GetTextToCharNew(e, n, vbCrLf)

            'Version 20170709
            If C.Npl_Strut = 0 Or C.Npl_Start = 0 Then C.Npl_Strut = 2 : C.Npl_Start = 3
            ' A zero plate thickness defaults to twice the main section's thickness, so BM.tP = 10
            ' gives 20.
            If C.tP = 0.0# Then C.tP = 2 * Me.MainStrutSection.BM.tP


        End Sub
        Public Sub DrawStrutSupport(ByRef g As Graphics, ByRef MySP As MOD_Supports.Support, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, MyI As ProjectInformation,
                                    ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyGRP As GraphicsPath)

            Dim MyPenRED As New Pen(Color.DimGray)
            Dim xc0 As Integer, xc1 As Integer, yc0 As Integer, yc1 As Integer, Wo As Single, Ho As Single
            Dim MyS As String, offset As Integer
            Dim UseFigure As Boolean = True

            Dim SB As New SolidBrush(Color.Black)

            Dim br As Boolean = False
            ' br is true only for type 2 supports and is passed on to DrawStrut2D.
            If MySP.Type = 2 Then br = True

            'Determine Face & Tail Point
            Dim Xf As Double = MySP.X
            ' The tail is the face point minus the horizontal projection of the free length. With
            ' X = 10, Lfree = 5 and Angle = 60, Xt = 10 − 2.5 = 7.5.
            Dim Xt As Double = MySP.X - MySP.Lfree * Cos(MySP.Angle * PI / 180)


            'Use the TempX if WB exists
            Try
                If MySP.WaleBeamIndex >= 0 Then
                    Xf = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                    ' The tempXface terms cancel, so Xt stays at X − Lfree·cos(angle) while the
                    ' face point moves to the wale beam face. Any exception, such as a bad index,
                    ' is swallowed and the earlier values are kept.
                    Xt = Xf - MySP.Lfree * Cos(MySP.Angle * PI / 180) - (DS.WaleBeams(MySP.WaleBeamIndex).tempXface - MySP.X)
                End If
            Catch ex As Exception

            End Try
            '############################################################################################
            If MySP.Type = 1 Then
                'Use the TempX if exists
                Try
                    ' A type 1 support ends its tail at the face of its end wale beam, when one is
                    ' set.
                    If MySP.WaleBeamIndexEnd >= 0 Then Xt = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface
                Catch ex As Exception

                End Try

            ElseIf MySP.Type = 2 Then
                'EWALL
            End If

            '############################################################################################

            xc0 = Xo + (Xf - MyG.Xmin) * MyG.ScaleX
            ' Pixel x is Xo + (X − Xmin)·ScaleX, while pixel y below is Yo + (Ymax − Z)·ScaleY, so
            ' higher elevations are drawn higher on screen.
            xc1 = Xo + (Xt - MyG.Xmin) * MyG.ScaleX

            Dim Ytemp As Double = MySP.Z
            ' A type 1 strut stays level at Z. Other types drop by Lfree·sin(angle) from face to
            ' tail.
            If MySP.Type <> 1 Then Ytemp = MySP.Z - MySP.Lfree * Sin(MySP.Angle * PI / 180)

            yc0 = Yo + (MyG.Ymax - MySP.Z) * MyG.ScaleY
            yc1 = Yo + (MyG.Ymax - Ytemp) * MyG.ScaleY

            ' An active strut is drawn by DrawStrut2D in model coordinates. An inactive one is
            ' drawn here as a 7-pixel gray dashed line between the pixel points.
            If MySP.IsActive(MyStage) Then

                Call DrawStrut2D(g, Xf, MySP.Z, Xt, Ytemp, UseFigure, Xo, Yo, MyG, MyI,
                                      ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, MySP, MyStage, br, MyGRP)
            Else
                MyPenRED.Color = Color.DimGray
                MyPenRED.DashStyle = DashStyle.Dash
                MyPenRED.Width = 7
                g.DrawLine(MyPenRED, xc0, yc0, xc1, yc1)
            End If

            If MySP.IsActive(MyStage) Then
                'Draw Prestress
                If MySP.IsPrestressed(MyStage) Then
                    offset = 12
                    ' Prestress is shown per spacing S and rounded to one decimal: 300 over S = 3
                    ' gives "p 100" followed by the project's force/length units.
                    MyS = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S, 1) & " " & MyI.UnitF & "/" & MyI.UnitL
                    ' The label is roughly centred by allowing about 10 pixels per character, and
                    ' placed 12 pixels above the strut's midpoint.
                    Wo = (xc0 + xc1) / 2 - MyS.Length * 5
                    Ho = (yc0 + yc1) / 2 - offset
                    g.DrawString(MyS, MyFont, SB, Wo, Ho)
                End If

                'Draw Stress Check
                If ShowStressCheckB Then
                    Ho = (yc0 + yc1) / 2

                    MyS = "STR= " & Math.Round(MySP.StressCheck(MyStage), 3)
                    ' The envelope flags override the stage value. If both are set, the global
                    ' envelope wins because it is assigned last.
                    If Show_Envelopes Then MyS = "STR= " & Math.Round(MySP.StressCheckMax, 3)
                    If Show_GlobalEnvelopes Then MyS = "STR= " & Math.Round(MySP.StressCheckMaxGlobal, 3)
                    ' Measured width, with a 150-pixel layout width, centres the label. The label
                    ' sits above the midpoint by its text height plus 2 pixels.
                    Wo = (xc0 + xc1) / 2 - g.MeasureString(MyS, MyFont, 150).ToSize.Width / 2
                    offset = 2 + g.MeasureString(MyS, MyFont, 150).ToSize.Height
                    g.DrawString(MyS, MyFont, SB, Wo, Ho - offset)
                End If

            End If

            ' Only the pen and brush created here are disposed. The graphics object and font
            ' belong to the caller.
            MyPenRED.Dispose()
            SB.Dispose()
        End Sub
    End Class
#End Region


End Module
End Namespace
