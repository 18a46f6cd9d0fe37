Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Math
Imports clsGeo
Imports General_Tools
Imports TopoMarkMapProjections.CoordinateTransformations

Namespace DEEPEX2014
Partial Module ModMain




    '***********************************************************************************************************************
    '*******************************  COORDINATES AND TEXT ******************************************************************
    '***********************************************************************************************************************
    Function GetTextToChar(ByVal MyS As String, ByVal Nstart As Integer, ByVal Nfin As Integer, ByVal MyChar As String, ByVal ExcludeLastChar As Boolean) As String
        ' Scans positions Nstart to Nfin inclusive for the first character of MyChar, comparing
        ' character codes. ExcludeLastChar decides whether the found character ends the result. No
        ' match, an empty MyChar, or Nfin past the end of MyS all give "".
        Dim POS As Integer
        Dim POS2 As Integer
        Dim i As Integer
        Try
            For i = Nstart To Nfin
                Dim Ti As Integer = Asc(MyS.Substring(i, 1))
                Dim Tch As Integer = Asc(MyChar)
                Try
                    Dim TMPs As String
                    TMPs = MyS.Substring(i, 1)
                    TMPs = MyS.Substring(i + 1, 1)
                Catch ex As Exception
                End Try

                If Ti = Tch Then
                    POS2 = i
                    If ExcludeLastChar Then GetTextToChar = MyS.Substring(Nstart, POS2 - Nstart) Else GetTextToChar = MyS.Substring(Nstart, POS2 + 1 - Nstart)
                    Exit Function
                End If
            Next i
            GetTextToChar = ""
        Catch
            GetTextToChar = ""
        End Try
    End Function
    ''' <summary>
    ''' Reads the next line of file nFILE into e, with the CrLf that LineInput strips put back, and
    ''' resets n to 0 so GetTextToCharNew scans the new line from its start.
    ''' </summary>
    ''' <summary>vbCr as a Char, the form GetTextToCharNew takes.</summary>
    Public Const cvbCr As Char = ChrW(13)
    ''' <summary>
    ''' The text of MyS after the nSkip-th SkipChar from Nstart (0-based), up to EndChar or the end;
    ''' Nend is left just past it. "" with Nend = -1 when MyS has fewer SkipChar.
    ''' </summary>
    Function GetString_SkipChar(ByVal MyS As String, ByVal Nstart As Integer, ByVal SkipChar As Char, ByVal EndChar As Char, ByVal nSkip As Integer, ByRef Nend As Integer) As String
        Dim n As Integer = Nstart
        For k As Integer = 1 To nSkip
            n = MyS.IndexOf(SkipChar, n)
            If n < 0 Then Nend = -1 : Return ""
            n += 1
        Next
        Dim e As Integer = MyS.IndexOf(EndChar, n)
        If e < 0 Then e = MyS.Length
        Nend = e + 1
        Return MyS.Substring(n, e - n)
    End Function
    Sub ReadFileLineAndResetN(ByRef e As String, ByRef nFILE As Integer, ByRef n As Integer)
        e = LineInput(nFILE) & vbCrLf
        n = 0
    End Sub
    ''' <summary>
    ''' Returns the text from Nstart up to, but not including, MyChar and moves Nstart past it. For
    ''' "AB,CD" with Nstart=0 and ',' it returns "AB" and Nstart becomes 3. When MyChar is absent
    ''' the negative length throws, so "" is returned and Nstart stays unchanged.
    ''' </summary>
    Function GetTextToCharNew(ByRef MyS As String, ByRef Nstart As Integer, ByRef MyChar As Char) As String
        'This returns the text to the specific character and SET's nstart IN BYREF MODE to the character immediately after that one
        Try
            Dim n As Integer
            n = MyS.IndexOf(MyChar, Nstart)
            Dim tempTxt As String = MyS.Substring(Nstart, n - Nstart)
            ' A carriage return (code 13) is taken to be followed by a line feed, so both
            ' characters are skipped.
            If Asc(MyChar) = 13 Then
                Nstart = n + 2
            Else
                Nstart = n + 1
            End If
            Return tempTxt
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' When the delimiter sits right at Nstart, n equals Nstart and the result is "". Nstart still
    ''' advances if PassNnextToNstartB is True.
    ''' </summary>
    Function GetTextToCharNew(ByRef MyS As String, ByRef Nstart As Integer, ByVal MyChar As String, ByVal ExcludeLastChar As Boolean, ByRef PassNnextToNstartB As Boolean) As String
        GetTextToCharNew = ""
        Dim n As Integer
        Try
            n = MyS.IndexOf(MyChar, Nstart)
            If n > Nstart Then
                If ExcludeLastChar Then GetTextToCharNew = MyS.Substring(Nstart, n - Nstart) Else GetTextToCharNew = MyS.Substring(Nstart, n + 1 - Nstart)
            End If
            ' If MyChar is not found, n is -1, so Nstart becomes 0, or 1 for vbCrLf.
            If PassNnextToNstartB = True Then
                ' vbCrLf is two characters long, so Nstart moves by 2.
                If MyChar = vbCrLf Then
                    Nstart = n + 2
                Else
                    Nstart = n + 1
                End If
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Reads one line ending in vbCrLf and sets Nstart to the first character after the pair. With
    ''' no vbCrLf left it returns "" and Nstart stays as it was.
    ''' </summary>
    Function GetTextToCharNew(ByRef MyS As String, ByRef Nstart As Integer) As String
        Try
            Dim n As Integer
            n = MyS.IndexOf(vbCrLf, Nstart)
            Dim T As String = MyS.Substring(Nstart, n - Nstart)
            Nstart = Nstart + T.Length + 2
            Return T
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same as the vbCrLf overload but for a one-character MyChar. T.Length + 1 puts Nstart right
    ''' after the delimiter.
    ''' </summary>
    Function GetTextToCharNew(ByRef MyS As String, ByRef Nstart As Integer, ByRef MyChar As String, ByRef tempB As Boolean) As String
        Try
            Dim n As Integer
            n = MyS.IndexOf(MyChar, Nstart)
            Dim T As String = MyS.Substring(Nstart, n - Nstart)
            Nstart = Nstart + T.Length + 1
            Return T
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Parses "X Z", or "X Z Y" when is3D, split on SPACEchar. For "12.5 3" with a space, X=12.5
    ''' and Z=3. Option Strict Off converts each piece to Double with the current culture. A missing
    ''' delimiter or a piece that does not convert lands in the Catch and leaves IsOK False.
    ''' </summary>
    Function TEXT_ToCoordinates(ByRef S As String, ByRef X As Double, ByRef Z As Double, ByRef Y As Double, ByRef SPACEchar As String, ByVal is3D As Boolean, ByRef UseCommaB As Boolean) As Boolean
        Dim NextDelim As Integer
        Dim POS As Integer
        Dim POSora As Integer
        Dim POSalpha As Integer
        Dim IsOK As Boolean
        IsOK = False
        Try
            NextDelim = S.IndexOf(SPACEchar, 0)    ' if not 2x2 words expression mark
            If is3D = False Then
                POSora = S.Length               'End Of the Line
                ' X is assigned before Z is parsed, so after a failure the ByRef arguments may
                ' already hold some new values.
                X = S.Substring(0, NextDelim)
                Z = S.Substring(NextDelim + 1, POSora - NextDelim - 1)
                IsOK = True
            Else
                ' The third value in the text is Y, so the order is X, Z, Y.
                POS = S.IndexOf(SPACEchar, NextDelim + 1)
                POSora = S.Length               'End Of the Line
                X = S.Substring(0, NextDelim)
                Z = S.Substring(NextDelim + 1, POS - NextDelim - 1)
                Y = S.Substring(POS + 1, POSora - POS - 1)
                IsOK = True
            End If
        Catch
        End Try
        ' Retries once with a comma as separator. Passing False as UseCommaB stops further
        ' recursion, and there is no retry when SPACEchar is already a comma.
        If IsOK = False And UseCommaB = True Then
            If SPACEchar <> "," Then
                IsOK = ModMain.TEXT_ToCoordinates(S, X, Z, Y, ",", is3D, False)
            End If
        End If
        Return IsOK
    End Function

    ''' <summary>
    ''' Keeps InitialVal unless the two values differ and the user answers Yes. The test is exact
    ''' Double inequality, so even a rounding-level difference brings up the prompt.
    ''' </summary>
    Function TEXT_ReturnParameterWhenDifferent(ByRef InitialVal As Double, ByRef NewVal As Double, ByRef PARAM As String, ByRef UnitS As String) As Double
        TEXT_ReturnParameterWhenDifferent = InitialVal
        If NewVal <> InitialVal Then
            Dim Frase As String
            Dim MyCap As String = lstr(5000)
            ' The message is built from lstr texts around PARAM, both values and UnitS.
            Frase = lstr(5254) & PARAM & lstr(5256) & InitialVal & " " & UnitS & VbCrLf
            Frase = Frase & lstr(5255) & PARAM & lstr(5256) & NewVal & " " & UnitS & VbCrLf
            Frase = Frase & lstr(5257) & PARAM & lstr(5258)
            Dim Resp As MsgBoxResult = MsgBox(Frase, MsgBoxStyle.YesNo, MyCap)
            If Resp = MsgBoxResult.Yes Then
                TEXT_ReturnParameterWhenDifferent = NewVal
            End If
        End If
    End Function

    ''' <summary>
    ''' Same scaling as the two-argument overload. The horizontal bounds are written to DS.MyInfo
    ''' and the vertical ones back to MyI.
    ''' </summary>
    Sub Zoom_InOut(ByRef MyI As ProjectInformation, ByRef Z As Double, ByRef DS As DesignSection)
        Dim tmp As Double
        Dim Xl As Double
        Dim Xr As Double
        Dim Zoom As Double
        Zoom = Z
        tmp = 0.5 * (MyI.Left + MyI.Right)  'tmp is symmetry axys
        Xl = tmp - (tmp - MyI.Left) * Zoom
        Xr = tmp + (MyI.Right - tmp) * Zoom
        DS.MyInfo.Left = Xl
        DS.MyInfo.Right = Xr
        tmp = 0.5 * (MyI.Top + MyI.Bottom)  'tmp is symmetry axys
        Xl = tmp - (tmp - MyI.Bottom) * Zoom
        Xr = tmp + (MyI.Top - tmp) * Zoom
        MyI.Bottom = Xl
        MyI.Top = Xr
    End Sub
    ''' <summary>
    ''' Scales the view about its centre in both directions by Z. With Left=0, Right=10 and Z=0.5
    ''' the centre is 5 and the bounds become 2.5 and 7.5. Z below 1 zooms in, above 1 zooms out,
    ''' and Z=0 collapses the view onto its centre.
    ''' </summary>
    Sub Zoom_InOut(ByRef MyI As ProjectInformation, ByRef Z As Double)
        Dim tmp As Double
        Dim Xl As Double
        Dim Xr As Double
        Dim Zoom As Double
        Zoom = Z
        tmp = 0.5 * (MyI.Left + MyI.Right)  'tmp is symmetry axys
        Xl = tmp - (tmp - MyI.Left) * Zoom
        Xr = tmp + (MyI.Right - tmp) * Zoom
        MyI.Left = Xl
        MyI.Right = Xr
        tmp = 0.5 * (MyI.Top + MyI.Bottom)  'tmp is symmetry axys
        Xl = tmp - (tmp - MyI.Bottom) * Zoom
        Xr = tmp + (MyI.Top - tmp) * Zoom
        MyI.Bottom = Xl
        MyI.Top = Xr
    End Sub

    ''' <summary>
    ''' Picks the boring used for the lookup. That is MyB itself when there are no soil zones, a
    ''' zone-adjusted copy when there are, or an equivalent boring built from LayerLines(0) in
    ''' custom line mode. The caller's MyB is never modified.
    ''' </summary>
    Function SoilAt_XYZ(ByRef MyN As Integer, ByRef X As Double, ByRef Z As Double, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseRadians As Boolean, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef ForceNailMassParametersB As Boolean, ByRef Slabs() As ConcreteSection, ByRef P3 As Project3D_Deep, Optional ShearAngleRad As Double = 0.0) As Soil
        Dim TMPsoil As New Soil(False) 'false -this is just a definition, so don't allow automatic properties set when initializing
        If UseCustomLineMode = False Then
            If DS.SoilZones.Count = 0 Then  'We will assume for the time being that the suPost is not in a soilzone while the rest is
                TMPsoil = SoilAt_XYZ_BASE(MyN, X, Z, DS, MyB, MySoils, tempUserCode, UseRadians, UseSlopeCodeB, ForceNailMassParametersB, P3, ShearAngleRad)
                ' For clay with UseClaySVEslope, c is replaced by the computed undrained strength,
                ' unless stage MyN of wall 0 says Su is given.
                If TMPsoil.SoilType = 1 And TMPsoil.UseClaySVEslope = True Then
                    If DS.Staging(0).S(MyN).UndrainedAnalysis <> enumUndrainedAnalysis.Su_Given Then
                        'Modified to use many sections
                        Dim tempN As Integer = Min(MyN, DS.SlopeSR.GetUpperBound(0))
                        Dim tempWidx As Integer = DS.GetWallIndexAtX(X)
                        Dim tempSTG As Stage = DS.Staging(tempWidx).S(MyN)
                        TMPsoil.c = SoilSuAt_XYZ(MyN, X, Z, tempSTG, MyB, MySoils, tempUserCode, True, UseSlopeCodeB, DS.SlopeSR(tempN), TMPsoil, DS, Slabs, P3)
                    End If
                End If
            Else    'different strategy in this case
                Dim MyB_A As New Boring(False, False)   'False=m integration switch, false=no point removal
                ' AdjustBoringForZones changes the boring it is given, so it works on the copy
                ' MyB_A. This keeps the caller's MyB the same from one call to the next.
                MyB.CopyTo(MyB_A, False, False)   'copy must always be done because adjust changes some values
                SoilZone.AdjustBoringForZones(MyB_A, MyN, X, MySoils, DS.SoilZones)   'we should remind that the so called soilzones are the reference soil levels because it may happen that a soil is not present at all in the boring
                TMPsoil = SoilAt_XYZ_BASE(MyN, X, Z, DS, MyB_A, MySoils, tempUserCode, UseRadians, UseSlopeCodeB, ForceNailMassParametersB, P3, ShearAngleRad)
                If TMPsoil.SoilType = 1 And TMPsoil.UseClaySVEslope = True Then
                    If DS.Staging(0).S(MyN).UndrainedAnalysis <> enumUndrainedAnalysis.Su_Given Then
                        'Modified to use many sections
                        Dim tempN As Integer = Min(MyN, DS.SlopeSR.GetUpperBound(0))
                        Dim tempWidx As Integer = DS.GetWallIndexAtX(X)
                        Dim tempSTG As Stage = DS.Staging(tempWidx).S(MyN)
                        TMPsoil.c = SoilSuAt_XYZ(MyN, X, Z, tempSTG, MyB_A, MySoils, tempUserCode, True, UseSlopeCodeB, DS.SlopeSR(tempN), TMPsoil, DS, Slabs, P3)
                    End If
                End If
            End If
        Else    'this is to be used when there are multiple walls or multiple stages and it is intended to adapt to an average soil layer. This is NOT the most rigourous, but allows to avoid defining irregular boreholes. It may also cause missing Su calculations in some cases
            Dim MyB_A As New Boring(False, False)
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, MyB_A, MySoils, P3)
            If DS.SoilZones.Count > 0 Then SoilZone.AdjustBoringForZones(MyB_A, MyN, X, MySoils, DS.SoilZones)
            TMPsoil = SoilAt_XYZ_BASE(MyN, X, Z, DS, MyB_A, MySoils, tempUserCode, UseRadians, UseSlopeCodeB, ForceNailMassParametersB, P3, ShearAngleRad)
            If TMPsoil.SoilType = 1 And TMPsoil.UseClaySVEslope = True Then
                If DS.Staging(0).S(MyN).UndrainedAnalysis <> enumUndrainedAnalysis.Su_Given Then
                    'Modified to use many sections
                    Dim tempN As Integer = Min(MyN, DS.SlopeSR.GetUpperBound(0))
                    Dim tempWidx As Integer = DS.GetWallIndexAtX(X)
                    Dim tempSTG As Stage = DS.Staging(tempWidx).S(MyN)
                    TMPsoil.c = SoilSuAt_XYZ(MyN, X, Z, tempSTG, MyB_A, MySoils, tempUserCode, True, UseSlopeCodeB, DS.SlopeSR(tempN), TMPsoil, DS, Slabs, P3)
                End If
            End If
        End If
        ' Stone columns are applied before the unsaturated adjustment, so the latter works on the
        ' column-adjusted soil. Both calls use SlopeSR(0), not the clamped entry.
        If DS.StoneColumns.Count > 0 Then
            AdjustSoilForStoneColumns(MyN, TMPsoil, X, Z, DS, DS.Staging(0).S(MyN), tempUserCode, UseSlopeCodeB, DS.SlopeSR(0), MySoils, UseRadians)
        End If
        If DS.Staging(0).S(MyN).UnsatSettings.AnalysisMode > 0 Then
            AdjustSoilForUnsaturatedBehavior(MyN, TMPsoil, X, Z, DS, tempUserCode, UseSlopeCodeB, DS.SlopeSR(0), P3)
        End If
        Return TMPsoil
    End Function
    ''' <summary>
    ''' Same lookup as the other overload, but the stage and wall come from the caller. didx is
    ''' always 0, so SlopeSR(0) is used throughout.
    ''' </summary>
    Function SoilAt_XYZ(ByVal MyN As Integer, ByVal X As Double, ByVal Z As Double, ByRef MyST As Stage, ByRef MyB As Boring, ByRef MyW As WallInstance, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseRadians As Boolean, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef ForceNailMassParametersB As Boolean, ByRef Slabs() As ConcreteSection, ByRef P3 As Project3D_Deep, Optional ShearAngleRad As Double = 0.0) As Soil
        Dim TMPsoil As New Soil(False)  'false -this is just a definition, so don't allow automatic properties set when initializing
        Dim didx As Integer = 0
        If UseCustomLineMode = False Then
            If DS.SoilZones.Count = 0 Then  'We will assume for the time being that the suPost is not in a soilzone while the rest is
                TMPsoil = SoilAt_XYZ_BASE(MyN, X, Z, MyST, MyB, MyW, MySoils, tempUserCode, UseRadians, UseSlopeCodeB, DS.SlopeSR(didx), DS, P3, ShearAngleRad) 'z=0
                If TMPsoil.SoilType = 1 And TMPsoil.UseClaySVEslope = True Then
                    If MyST.UndrainedAnalysis <> enumUndrainedAnalysis.Su_Given Then _
                        TMPsoil.c = SoilSuAt_XYZ(MyN, X, Z, MyST, MyB, MySoils, tempUserCode, True, UseSlopeCodeB, DS.SlopeSR(didx), TMPsoil, DS, Slabs, P3)
                End If
            Else    'different strategy in this case
                Dim MyB_A As New Boring(False, False)   'False=m integration switch, false=no point removal
                MyB.CopyTo(MyB_A, False, False)   'copy must always be done because adjust changes some values
                SoilZone.AdjustBoringForZones(MyB_A, MyN, X, MySoils, DS.SoilZones)   'we should remind that the so called soilzones are the reference soil levels because it may happen that a soil is not present at all in the boring
                TMPsoil = SoilAt_XYZ_BASE(MyN, X, Z, MyST, MyB_A, MyW, MySoils, tempUserCode, UseRadians, UseSlopeCodeB, DS.SlopeSR(didx), DS, P3, ShearAngleRad) 'z=0
                If TMPsoil.SoilType = 1 And TMPsoil.UseClaySVEslope = True Then
                    If MyST.UndrainedAnalysis <> enumUndrainedAnalysis.Su_Given Then _
                        TMPsoil.c = SoilSuAt_XYZ(MyN, X, Z, MyST, MyB_A, MySoils, tempUserCode, True, UseSlopeCodeB, DS.SlopeSR(didx), TMPsoil, DS, Slabs, P3)
                End If
            End If
        Else    'this is to be used when there are multiple walls or multiple stages and it is intended to adapt to an average soil layer. This is NOT the most rigourous, but allows to avoid defining irregular boreholes. It may also cause missing Su calculations in some cases
            Dim MyB_A As New Boring(False, False)
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, MyB_A, MySoils, P3)
            If DS.SoilZones.Count > 0 Then SoilZone.AdjustBoringForZones(MyB_A, MyN, X, MySoils, DS.SoilZones)
            TMPsoil = SoilAt_XYZ_BASE(MyN, X, Z, MyST, MyB_A, MyW, MySoils, tempUserCode, UseRadians, UseSlopeCodeB, DS.SlopeSR(didx), DS, P3, ShearAngleRad) 'z=0
            If TMPsoil.SoilType = 1 And TMPsoil.UseClaySVEslope = True Then
                If MyST.UndrainedAnalysis <> enumUndrainedAnalysis.Su_Given Then _
                    TMPsoil.c = SoilSuAt_XYZ(MyN, X, Z, MyST, MyB_A, MySoils, tempUserCode, True, UseSlopeCodeB, DS.SlopeSR(didx), TMPsoil, DS, Slabs, P3)
            End If
        End If
        If DS.StoneColumns.Count > 0 Then
            AdjustSoilForStoneColumns(MyN, TMPsoil, X, Z, DS, MyST, tempUserCode, UseSlopeCodeB, DS.SlopeSR(didx), MySoils, UseRadians)
        End If
        If DS.Staging(0).S(MyN).UnsatSettings.AnalysisMode > 0 Then
            AdjustSoilForUnsaturatedBehavior(MyN, TMPsoil, X, Z, DS, tempUserCode, UseSlopeCodeB, DS.SlopeSR(0), P3)
        End If
        Return TMPsoil
    End Function

    ''' <summary>
    ''' Uses the wall found at X, together with its stage MyN.
    ''' </summary>
    Function LayerAt_XYZ(ByVal MyN As Integer, ByVal X As Double, ByVal Z As Double, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef UseCustomLineMode As Boolean, ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep) As Integer
        Dim POS As Integer = -1
        Dim i4w As Integer = DS.GetWallIndexAtX(X)
        Dim tempW As WallInstance = DS.Staging(i4w).MyWall
        Dim tempST As Stage = DS.Staging(i4w).S(MyN)
        POS = LayerAt_XYZ(MyN, X, Z, tempST, MyB, tempW, DS, UseCustomLineMode, Soils, P3)
        Return POS
    End Function

    Function LayerAt_XYZ(ByVal MyN As Integer, ByVal X As Double, ByVal Z As Double, ByRef MyST As Stage, ByRef MyB As Boring, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep) As Integer
        Dim POS As Integer = -1
        If UseCustomLineMode = False Then
            ' With UseFE set, the soil zones are ignored and MyB is searched as it is.
            If DS.SoilZones.Count = 0 Or DS.UseFE = True Then  'We will assume for the time being that the zero suPost is not in a soilzone while the rest is
                POS = LayerAt_XYZ_BASE(MyN, X, Z, MyST, MyB, MyW, P3, False)
            Else    'different strategy in this case
                Dim MyB_A As New Boring(False, False)   'False=m integration switch, false=no point removal
                MyB.CopyTo(MyB_A, False, False)   'copy must always be done because adjust changes some values
                If DS.SoilZones.Count > 0 Then SoilZone.AdjustBoringForZones(MyB_A, MyN, X, Soils, DS.SoilZones)   'we should remind that the so called soilzones are the reference soil levels because it may happen that a soil is not present at all in the boring
                POS = LayerAt_XYZ_BASE(MyN, X, Z, MyST, MyB_A, MyW, P3, False)
            End If
        Else    'this is to be used when there are multiple walls or multiple stages and it is intended to adapt to an average soil layer. This is NOT the most rigourous, but allows to avoid defining irregular boreholes. It may also cause missing Su calculations in some cases
            Dim MyB_A As New Boring(False, False)
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, MyB_A, Soils, P3)
            If DS.SoilZones.Count > 0 Then SoilZone.AdjustBoringForZones(MyB_A, MyN, X, Soils, DS.SoilZones)
            POS = LayerAt_XYZ_BASE(MyN, X, Z, MyST, MyB_A, MyW, P3, False)
        End If
        Return POS
    End Function
    ''' <summary>
    ''' Returns 1 when no layer is found at the point. The ratio goes through CInt, which rounds
    ''' halves to even, so 1.5 gives 2 and 2.5 gives 2.
    ''' </summary>
    Function LayerOCR_At_XYZ(ByVal MyN As Integer, ByVal X As Double, ByVal Z As Double, ByRef MyB As Boring, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep) As Integer
        Dim OCR As Double = 1.0
        Dim POS As Integer = -1
        If UseCustomLineMode = False Then
            POS = modmain.LayerAt_XYZ(MyN, X, Z, DS, MyB, False, Soils, P3)
            If POS >= 0 Then OCR = MyB.OCR(POS)
        Else
            Dim MyB_A As New Boring(False, False)
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, MyB_A, Soils, P3)
            If DS.SoilZones.Count > 0 Then SoilZone.AdjustBoringForZones(MyB_A, MyN, X, Soils, DS.SoilZones)
            ' False is passed so that LayerAt_XYZ searches the equivalent boring built here
            ' instead of building another one.
            POS = modmain.LayerAt_XYZ(MyN, X, Z, DS, MyB_A, False, Soils, P3)
            If POS >= 0 Then OCR = MyB_A.OCR(POS)
        End If
        Return CInt(OCR)
    End Function
    ''' <summary>
    ''' Returns 1.0 when no layer is found at the point.
    ''' </summary>
    Function LayerKo_At_XYZ(ByVal MyN As Integer, ByVal X As Double, ByVal Z As Double, ByRef MyB As Boring, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep) As Double
        Dim Ko As Double = 1.0
        Dim POS As Integer = -1
        If UseCustomLineMode = False Then
            POS = modmain.LayerAt_XYZ(MyN, X, Z, DS, MyB, False, Soils, P3)
            If POS >= 0 Then Ko = MyB.Ko(POS)
        Else
            Dim MyB_A As New Boring(False, False)
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, MyB_A, Soils, P3)
            ' False is passed so that LayerAt_XYZ searches the equivalent boring built here
            ' instead of building another one.
            POS = modmain.LayerAt_XYZ(MyN, X, Z, DS, MyB_A, False, Soils, P3)
            If POS >= 0 Then Ko = MyB_A.Ko(POS)
        End If
        Return Ko
    End Function
    ''' <summary>
    ''' Returns the soil index of the layer at the point (LayerIndx), not the layer position that
    ''' LayerAt_XYZ returns.
    ''' </summary>
    Function SoilIndexAt_XYZ(ByVal MyN As Integer, ByVal X As Double, ByVal Z As Double, ByRef MyST As Stage, ByRef MyB As Boring, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep) As Integer
        Dim POS As Integer = -1
        If UseCustomLineMode = False Then
            If DS.SoilZones.Count = 0 Then  'We will assume for the time being that the suPost is not in a soilzone while the rest is
                POS = LayerAt_XYZ_BASE(MyN, X, Z, MyST, MyB, MyW, P3, True) 'z=0
                If POS >= 0 Then POS = MyB.MyLayers(POS).LayerIndx
            Else    'different strategy in this case
                Dim MyB_A As New Boring(False, False)   'False=m integration switch, false=no point removal
                MyB.CopyTo(MyB_A, False, False)   'copy must always be done because adjust changes some values
                SoilZone.AdjustBoringForZones(MyB_A, MyN, X, Soils, DS.SoilZones)   'we should remind that the so called soilzones are the reference soil levels because it may happen that a soil is not present at all in the boring
                POS = LayerAt_XYZ_BASE(MyN, X, Z, MyST, MyB_A, MyW, P3, True) 'z=0
                If POS >= 0 Then POS = MyB_A.MyLayers(POS).LayerIndx
            End If
        Else    'this is to be used when there are multiple walls or multiple stages and it is intended to adapt to an average soil layer. This is NOT the most rigourous, but allows to avoid defining irregular boreholes. It may also cause missing Su calculations in some cases
            Dim MyB_A As New Boring(False, False)
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, MyB_A, Soils, P3)
            If DS.SoilZones.Count > 0 Then SoilZone.AdjustBoringForZones(MyB_A, MyN, X, Soils, DS.SoilZones)
            POS = LayerAt_XYZ_BASE(MyN, X, Z, MyST, MyB_A, MyW, P3, True) 'z=0
            If POS >= 0 Then POS = MyB_A.MyLayers(POS).LayerIndx
        End If
        Return POS
    End Function
    ''' <summary>
    ''' Returns -1 when GetWallIndexAtX gives a negative index or no layer is found at the point.
    ''' Otherwise it returns the LayerIndx of the layer found.
    ''' </summary>
    Function SoilIndexAt_XYZ(ByVal MyN As Integer, ByVal X As Double, ByVal Z As Double, ByRef MyB As Boring, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep) As Integer
        Dim POS As Integer = -1
        Dim i4w As Integer = DS.GetWallIndexAtX(X)
        If i4w < 0 Then Return POS
        If UseCustomLineMode = False Then
            ' With UseFE set, soil zones are never applied, here or in the custom line branch
            ' below.
            If DS.SoilZones.Count = 0 Or DS.UseFE = True Then  'We will assume for the time being that the suPost is not in a soilzone while the rest is
                POS = LayerAt_XYZ_BASE(MyN, X, Z, DS.Staging(i4w).S(MyN), MyB, DS.Staging(i4w).MyWall, P3, True) 'z=0
                If POS >= 0 Then Return MyB.MyLayers(POS).LayerIndx
            Else    'different strategy in this case
                Dim MyB_A As New Boring(False, False)   'False=m integration switch, false=no point removal
                MyB.CopyTo(MyB_A, False, False)   'copy must always be done because adjust changes some values
                SoilZone.AdjustBoringForZones(MyB_A, MyN, X, Soils, DS.SoilZones)   'we should remind that the so called soilzones are the reference soil levels because it may happen that a soil is not present at all in the boring
                POS = LayerAt_XYZ_BASE(MyN, X, Z, DS.Staging(i4w).S(MyN), MyB_A, DS.Staging(i4w).MyWall, P3, True) 'z=0
                If POS >= 0 Then Return MyB_A.MyLayers(POS).LayerIndx
            End If
        Else    'this is to be used when there are multiple walls or multiple stages and it is intended to adapt to an average soil layer. This is NOT the most rigourous, but allows to avoid defining irregular boreholes. It may also cause missing Su calculations in some cases
            Dim MyB_A As New Boring(False, False)
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, MyB_A, Soils, P3)
            If DS.SoilZones.Count > 0 And DS.UseFE = False Then SoilZone.AdjustBoringForZones(MyB_A, MyN, X, Soils, DS.SoilZones)
            POS = LayerAt_XYZ_BASE(MyN, X, Z, DS.Staging(i4w).S(MyN), MyB_A, DS.Staging(i4w).MyWall, P3, True) 'z=0
            If POS >= 0 Then Return MyB_A.MyLayers(POS).LayerIndx
        End If
        Return POS
    End Function
End Module

End Namespace
