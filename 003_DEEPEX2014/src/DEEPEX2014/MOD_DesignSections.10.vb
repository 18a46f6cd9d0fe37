' Picks which section property stands for a wall's capacity, and draws earth-pressure coefficient
' labels beside a wall on a soil graph. Determine_CriticalWallparameters works alone and writes
' its results into four ByRef outputs. DrawSoilKp first settles which side of the wall drives. It
' then asks Determine_KpKaWallNotes for per-layer label strings and flags, and draws them in
' columns to the left and right of the wall, one block per visible layer. The drawing happens only
' when the graph's Y axis is reversed.
Imports DEEPEX2014
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_WallTemplate


Namespace DEEPEX2014
Partial Module MOD_DesignSections


#Region "Tab 1. Preliminary"
    ''' <summary>
    ''' Returns up to two governing values with their display names through the ByRef arguments.
    ''' Each starts as -1 / "N/A", so any path that sets only par1 leaves par2 at that default. Any
    ''' exception is swallowed and keeps whatever was assigned before it was thrown.
    ''' </summary>
    Public Sub Determine_CriticalWallparameters(ByRef W As Wall, ByRef par1 As Double, ByRef par2 As Double, ByRef par1S As String, ByRef par2S As String)
        Try
            par1S = "N/A"
            par2S = "N/A"
            par1 = -1
            par2 = -1

            ' Types 0, 2 and 3 share one rule: with neither reinforcement nor plain concrete, the
            ' Beam section's Sxx and A are used. Otherwise the first Diaphragm entry is used.
            ' Plain concrete reports only its area, and reinforced concrete reports the first top
            ' steel area and then the area.
            Select Case W.WallType
                Case 0
                    If Not W.UseReinforcement And Not W.UsePlainConcrete Then
                        par1 = W.Beam.Sxx
                        par1S = "Sxx"
                        par2 = W.Beam.A
                        par2S = "A"
                    Else
                        If W.UsePlainConcrete Then
                            par1 = W.Diaphragm(0).A
                            par1S = "A"
                        Else
                            par1 = W.Diaphragm(0).RStop(0).Ast
                            par1S = "AsTop"
                            par2 = W.Diaphragm(0).A
                            par2S = "A"
                        End If
                    End If
                Case 1
                    par1 = W.Sheet.Sxx
                    par1S = "Sxx"
                    par2 = W.Sheet.A
                    par2S = "A"
                Case 2
                    If Not W.UseReinforcement And Not W.UsePlainConcrete Then
                        par1 = W.Beam.Sxx
                        par1S = "Sxx"
                        par2 = W.Beam.A
                        par2S = "A"
                    Else
                        If W.UsePlainConcrete Then
                            par1 = W.Diaphragm(0).A
                            par1S = "A"
                        Else
                            par1 = W.Diaphragm(0).RStop(0).Ast
                            par1S = "AsTop"
                            par2 = W.Diaphragm(0).A
                            par2S = "A"
                        End If
                    End If
                Case 3
                    If Not W.UseReinforcement And Not W.UsePlainConcrete Then
                        par1 = W.Beam.Sxx
                        par1S = "Sxx"
                        par2 = W.Beam.A
                        par2S = "A"
                    Else
                        If W.UsePlainConcrete Then
                            par1 = W.Diaphragm(0).A
                            par1S = "A"
                        Else
                            par1 = W.Diaphragm(0).RStop(0).Ast
                            par1S = "AsTop"
                            par2 = W.Diaphragm(0).A
                            par2S = "A"
                        End If
                    End If
                Case 4

                    ' Type 4 ignores UseReinforcement, so any wall that is not plain concrete is
                    ' treated as reinforced.
                    If W.UsePlainConcrete Then
                        par1 = W.Diaphragm(0).A
                        par1S = "A"
                    Else
                        ' Adds the first top and first bottom reinforcement entries, so both
                        ' RStop(0) and RSbot(0) must exist.
                        par1 = W.Diaphragm(0).RStop(0).Ast + W.Diaphragm(0).RSbot(0).Ast
                        par1S = "AsTop+AsBot"
                        par2 = W.Diaphragm(0).A
                        par2S = "A"
                    End If
                Case 5
                    par1 = W.Beam.Sxx
                    par1S = "Sxx"
                    par2 = W.Beam.A
                    par2S = "A"
                ' Case 6 has no statements, and Visual Basic cases do not fall through, so type 6
                ' keeps the -1 / "N/A" defaults.
                Case 6
                Case 7
                    par1 = W.Diaphragm(0).RStop(0).Ast + W.Diaphragm(0).RSbot(0).Ast
                    par1S = "AsTop+AsBot"
                    par2 = W.Diaphragm(0).A
                    par2S = "A"
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' MyN indexes the stage within DS.Staging(0).S and the per-stage water data, and Windex
    ''' selects the staging entry. Labels are placed from MyG's scales and the origin Xo, Yo.
    ''' </summary>
    Public Sub DrawSoilKp(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, ByRef MyB As MOD_BoringClass.Boring, ByRef MyG As MODgraphs.GraphSetting, _
                             ByVal Xo As Double, ByVal Yo As Double, ByRef ST As MOD_StageClass.Stage, _
                             ByRef MyWL As WallInstance, ByRef SL As List(Of MODsoils.Soil), ByRef DS As DesignSection, _
                             ByRef GWT As MODwater.GroundWater, ByRef MyFontC As System.Drawing.Font, ByRef Windex As Integer, _
                              ByRef STcode As Stage, ByRef P3 As MOD_3D_Project.Project3D_Deep,
                         ByRef STwallFriction As Stage, ByRef MyWLfriction As WallInstance)
        Dim Pen1 As New Pen(Color.Black)
        Pen1.Width = 1
        Dim xNT As Integer
        Dim xNB As Integer
        Dim TextB As New SolidBrush(Color.Black)
        Dim KpTimesB As New SolidBrush(Color.Black)
        Dim Rough1TimesB As New SolidBrush(Color.Red)

        Dim ScaleX As Double
        Dim ScaleY As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Dim NL As Integer
        NL = MyB.Nlayers
        Dim wght As Integer
        wght = 10

        Dim CKa As Double

        CKa = 1
        Dim DrivE As Integer = 0
        Dim MDKp() As String
        Dim MDKa() As String
        Dim MPKp() As String
        Dim MPKa() As String
        Dim Eq_Kp() As Boolean
        Dim Eq_Ka() As Boolean
        Dim RR1 As String
        Dim RS1 As String
        Dim RR1StrT As String
        Dim RS1StrT As String
        Dim UserModeLine As Boolean
        ' Suffixes get "-3D" only for shapes other than 2 and only when the stage flags request
        ' it. Otherwise they stay Nothing, which concatenates as an empty string.
        If DS.ShapeType <> 2 Then
            If ST.Drive_Use3D = True Then RR1StrT = "-3D"
            If ST.RES_Use3D = True Then
                RS1StrT = "-3D"

            End If
        End If

        ' A calculated spring model supplies the driving side directly. Otherwise the surface
        ' heights on the two sides of the wall are compared. For example, a left surface at 0 and
        ' a right surface at -5 give -1. Equal heights defer to DrivingSide, and a user setting
        ' can then override the result.
        If DS.IsCalculated = True And ST.IsCalculated = True And DS.UseSprings = True Then
            DrivE = ST.DR_Side
        Else
            If ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y > ST.SurfaceR(0).Y Then
                DrivE = -1

            ElseIf ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y < ST.SurfaceR(0).Y Then
                DrivE = 1
            Else
                DrivE = DrivingSide((MyN), DS.Staging(Windex).Wres, ST, DS.Staging(0).S(MyN),
                                DS.Water(Windex, MyN), P3.Borings(DS.BoringIndex), DS.ProjectInfo.UnitSystem, P3.Soils, SoilCodes(0),
                                DS, Windex, False, MyWL, P3)
            End If
            If DS.UserDrivingSide = True Then
                DrivE = PARATIE_DrivingSide(Windex, DS, DrivE)
            End If

        End If

        ' Note drawn in red beside a layer whose Eq_Kp or Eq_Ka flag is set.
        Dim vedKa As Object = "!!Abs(Asur)>= FR !"
        Dim vedKp As Object = "!!Abs(Asur)>= FR !"
        Dim Bls As Integer
        Dim mys As Integer
        If MyG.ReverseY Then
            If DS.UseCustomLineMode Then
                If DS.LayerLines IsNot Nothing Then
                    ' Runs before Determine_KpKaWallNotes, which receives the same MyB and SL for
                    ' the wall's X position.
                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyWL.X, DS, MyB, SL, P3)
                End If
            End If

            ' Fills the four string arrays and two flag arrays, indexed from 0 for layer k-1. The
            ' Boolean it returns chooses between the user-mode and the standard label prefixes
            ' below.
            UserModeLine = Determine_KpKaWallNotes(MyN, ST, MyWL, SL, CKa, MyB, MDKp, MDKa, MPKp, MPKa, DS, GWT, Eq_Kp, Eq_Ka, False, DrivE,
                                                   STcode, Windex, P3, STwallFriction, MyWLfriction)
            Bls = (Math.Abs(MyG.Ymax - MyG.Ymin)) * ScaleY + Yo
            ' The left column starts 80 px left of the wall's left face, and the right column
            ' starts 20 px right of its right face (X + W). For example, Xo = 50, X = 10, Xmin = 0
            ' and ScaleX = 5 give xNT = 50 + 50 − 80 = 20.
            xNT = Xo + (MyWL.X - MyG.Xmin) * ScaleX - 80
            xNB = Xo + (MyWL.X + MyWL.W - MyG.Xmin) * ScaleX + 20
            Dim k As Integer

            k = 1
            ' The side header is anchored to layer 1 and is skipped when that layer's elevation
            ' lies outside Ymin..Ymax.
            If MyB.MyLayers(k).EL < MyG.Ymin Or MyB.MyLayers(k).EL > MyG.Ymax Then
            Else
                If DrivE = -1 Then
                    RR1 = "Drive"
                    RS1 = "Resist"
                    If LangNumber = 1 Then RR1 = "Monte" : RS1 = "Valle"
                    RR1 += RR1StrT : RS1 += RS1StrT
                ElseIf DrivE = 1 Then
                    RR1 = "Resist"
                    RS1 = "Drive"
                    If LangNumber = 1 Then RR1 = "Valle" : RS1 = "Monte"
                    RR1 += RS1StrT : RS1 += RR1StrT
                ElseIf DrivE = 0 Then
                        RR1 = "Not det."
                        RS1 = "Not det."
                    End If
                    If DS.UserDrivingSide = True Then
                        RR1 += " User" : RS1 += " User"
                    End If
                    ' The header sits 15 px above layer 1's line. Each extra note line lifts it
                    ' another 15 px so its last line stays clear of the layer labels. For example,
                    ' Ymax = 0, EL = −2, ScaleY = 20 and Yo = 10 give 35, or 5 with both notes.
                    mys = (MyG.Ymax - MyB.MyLayers(k).EL) * ScaleY + Yo - 15
                If EnableSlopeAngleAdjust = False Then
                    mys -= 15 : RR1 += vbNewLine & "!alpha sur= 0deg!" : RS1 += vbNewLine & "!alpha sur= 0deg!"
                End If
                If DS.Staging(0).S(MyN).EQ_Use = True Then
                    If EnableEqKpChanges = False Then
                        RR1 += vbNewLine & "!Ka-Kp no EQK!" : RS1 += vbNewLine & "!KaKp no EQK!"
                        mys -= 15
                    End If
                End If
                g.DrawString(RR1, MyFontC, KpTimesB, xNT, mys)
                    g.DrawString(RS1, MyFontC, KpTimesB, xNB, mys)
                End If
            ' In user mode the prefixes follow the driving side. For DrivE ≤ 0 the left column
            ' shows Ka values and the right column shows Kp values, and for DrivE = 1 the two are
            ' swapped.
            If UserModeLine = True Then
                Dim Ed1 As String
                Dim Ps1 As String
                Dim Ps2 As String
                Dim Ps3 As String
                Dim Ps4 As String
                If DrivE <= 0 Then
                    Ps1 = "KaED= "
                    Ps2 = "KaEW= "
                    Ps3 = "KpED= "
                    Ps4 = "KpEW= "
                Else
                    Ps1 = "KpED= "
                    Ps2 = "KpEW= "
                    Ps3 = "KaED= "
                    Ps4 = "KaEW= "
                End If
                ' Each visible layer gets up to three rows, 10 px apart, starting 2 px below its
                ' boundary line. The prefixed strings are written back into the arrays, so they
                ' are no longer the raw values after this call.
                For k = 1 To NL
                    Ed1 = ""
                    If MyB.MyLayers(k).EL < MyG.Ymin Or MyB.MyLayers(k).EL > MyG.Ymax Then
                        Continue For
                    End If

                    mys = (MyG.Ymax - MyB.MyLayers(k).EL) * ScaleY + Yo + 2
                    MPKp(k - 1) = Ps1 & MPKp(k - 1)
                    MPKa(k - 1) = Ps3 & MPKa(k - 1)
                    g.DrawString(MPKp(k - 1), MyFontC, KpTimesB, xNT, mys)
                    g.DrawString(MPKa(k - 1), MyFontC, KpTimesB, xNB, mys)
                    mys = mys + 10
                    MDKp(k - 1) = Ps2 & MDKp(k - 1)
                    MDKa(k - 1) = Ps4 & MDKa(k - 1)

                    g.DrawString(MDKp(k - 1), MyFontC, KpTimesB, xNT, mys)
                    g.DrawString(MDKa(k - 1), MyFontC, KpTimesB, xNB, mys)

                    ' The third row carries only the red note, and the left note is shifted a
                    ' further 20 px left.
                    If DrivE <= 0 Then
                        mys = mys + 10
                        If Eq_Kp(k - 1) = True Then g.DrawString(vedKa, MyFontC, Rough1TimesB, xNT - 20, mys)
                        If Eq_Ka(k - 1) = True Then g.DrawString(vedKp, MyFontC, Rough1TimesB, xNB, mys)
                    Else
                        mys = mys + 10
                        If Eq_Kp(k - 1) = True Then g.DrawString(vedKa, MyFontC, Rough1TimesB, xNT - 20, mys)
                        If Eq_Ka(k - 1) = True Then g.DrawString(vedKp, MyFontC, Rough1TimesB, xNB, mys)
                    End If

                Next

            Else
                ' In standard mode both columns use fixed prefixes: "Ka…H=" on the first row and
                ' "Kp…H=" on the second.
                Dim Ed1 As String
                For k = 1 To NL
                    Ed1 = ""
                    If MyB.MyLayers(k).EL < MyG.Ymin Or MyB.MyLayers(k).EL > MyG.Ymax Then
                        Continue For
                    End If
                    mys = (MyG.Ymax - MyB.MyLayers(k).EL) * ScaleY + Yo + 2

                    ' With springs enabled, layers whose soil type is STyp_Cv get "Cv" inserted,
                    ' giving prefixes such as "KaCvH= ".
                    If DS.UseSprings = True Then
                        If P3.Soils(MyB.MyLayers(k).LayerIndx).SoilType = SoilTypes.STyp_Cv Then
                            Ed1 = "Cv"
                        End If
                    End If

                    MPKp(k - 1) = "Ka" & Ed1 & "H= " & MPKp(k - 1)
                    MPKa(k - 1) = "Ka" & Ed1 & "H= " & MPKa(k - 1)
                    g.DrawString(MPKp(k - 1), MyFontC, KpTimesB, xNT, mys)
                    g.DrawString(MPKa(k - 1), MyFontC, KpTimesB, xNB, mys)
                    mys = mys + 10
                    MDKp(k - 1) = "Kp" & Ed1 & "H= " & MDKp(k - 1)
                    MDKa(k - 1) = "Kp" & Ed1 & "H= " & MDKa(k - 1)

                    g.DrawString(MDKp(k - 1), MyFontC, KpTimesB, xNT, mys)
                    g.DrawString(MDKa(k - 1), MyFontC, KpTimesB, xNB, mys)
                    If DrivE <= 0 Then
                        mys = mys + 10
                        If Eq_Kp(k - 1) = True Then g.DrawString(vedKa, MyFontC, Rough1TimesB, xNT - 20, mys)
                        If Eq_Ka(k - 1) = True Then g.DrawString(vedKp, MyFontC, Rough1TimesB, xNB, mys)
                    Else
                        mys = mys + 10
                        If Eq_Kp(k - 1) = True Then g.DrawString(vedKa, MyFontC, Rough1TimesB, xNT - 20, mys)
                        If Eq_Ka(k - 1) = True Then g.DrawString(vedKp, MyFontC, Rough1TimesB, xNB, mys)
                    End If

                Next
            End If
        End If
        ' Only the pen and brushes created here are disposed. The Graphics object and the font
        ' belong to the caller and are left alone.
        Pen1.Dispose()
        TextB.Dispose()
        KpTimesB.Dispose()
        Rough1TimesB.Dispose()
    End Sub
#End Region


End Module
End Namespace
