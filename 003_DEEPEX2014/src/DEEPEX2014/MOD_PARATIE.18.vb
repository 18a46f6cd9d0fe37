' Turns a list of soil-parameter changes into text "change" commands for one construction stage,
' one line per changed property and layer. Each of the three builders keeps only the changes whose
' nACT equals the requested stage and, when the section uses a right wall, whose AppliedWall fits
' the current wall. It then works out the target layer number and dispatches on VAR to a
' per-property formatter. The formatters scale the stored value where needed, and several emit
' nothing for a layer flagged True in the boolean array. Results are joined in list order, each
' block prefixed by tempSpace, and "" means nothing to emit.
Imports DEEPEX2014.MOD_UnitConversions
Imports OpenTK

Namespace DEEPEX2014
Partial Module MOD_PARATIE
    '************************************************************************
    '*                      GENERA I COMANDI ACT .
    '************************************************************************
    Public Function PAR_GenerateSoilChangeCommands(ByRef SL As List(Of SOIL_CHANGE), ByRef isCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef LSi() As Integer, ByVal MyN As Integer, ByVal MyU As Integer,
                                                  ByVal tempSpace As String, ByRef LayerBaseDes As String, ByRef Windex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection) As String
        ' Builds the command text for stage MyN from one boolean array isCL shared by every
        ' change. isCL is indexed by the 1-based layer number nL, since nL is also passed as the
        ' iSL index to the formatters. Example: a change with Soil_Index 4 and LSi = {2, 4, 4}
        ' matches positions 1 and 2, so when isCL's upper bound is at least 2 it yields commands
        ' for layers 2 and 3.
        Dim tSTR As String = ""                           ' Stringa contenente i comandi
        Dim newSTR As String = ""                         ' Stringa contenente i nuovi comandi da assegnare

        Try

            Dim L As Integer, c As Integer, Lsoil As Integer
            Dim mC, iC As Integer

            ' iC limits the scan: only positions up to the smaller of isCL's and LSi's upper
            ' bounds are tried, so a layer beyond either array is never reached.
            iC = isCL.GetUpperBound(0)

            ' An empty change list returns "" at once, before any other input is read.
            mC = SL.Count - 1
            If mC < 0 Then Return ""
            Dim nL As Integer
            ' nLT bounds layer-line changes: a change with IsAppliedToLayer set names its layer
            ' directly through nLayer, and a number above the boring's layer count is skipped on
            ' every pass.
            Dim nLT As Integer = MyB.Nlayers
            Dim IsLineLayer As Boolean = False

            For L = 0 To mC
                ' With a right wall in use, AppliedWall 0 applies to both walls, 1 only when
                ' Windex is 0, and 2 only when Windex is 1; other values are not filtered. Without
                ' a right wall, every change passes this test.
                If DS.UseRightWall Then
                    Select Case SL(L).AppliedWall
                        Case 0
                        Case 1
                            If Windex <> 0 Then Continue For
                        Case 2
                            If Windex <> 1 Then Continue For
                    End Select
                End If
                ' Only changes whose nACT equals the stage MyN are emitted; the rest are skipped
                ' before any layer is matched.
                If SL(L).nACT <> MyN Then Continue For
                ' For a soil-index change the loop visits every position whose LSi entry matches,
                ' so a soil used by several layers gets one command per layer. For a layer-line
                ' change the position is not used, and the same nLayer is tried on each pass until
                ' a command is produced.
                For Lsoil = 0 To Math.Min(iC, LSi.GetUpperBound(0))
                    'verifica il soil index
                    If SL(L).IsAppliedToLayer = False Then
                        If SL(L).Soil_Index = LSi(Lsoil) Then
                            ' Positions are 0-based, while layer numbers in the commands start at
                            ' 1, so position 0 becomes layer 1.
                            nL = Lsoil + 1
                            IsLineLayer = False
                            GoTo INIZIO
                        End If
                        Continue For
                    Else
                        'verifica il numero del layer linea
                        If SL(L).nLayer > nLT Then Continue For
                        ' The layer number is taken as stored, so it need not match the position
                        ' being scanned.
                        nL = SL(L).nLayer
                        IsLineLayer = True
                        GoTo INIZIO
                    End If
                    Continue For
INIZIO:
                    ' Cleared before dispatch so that, when VAR matches no case, text from an
                    ' earlier match is not appended again.
                    newSTR = ""
                    ' VAR chooses the property. Codes 11 and 12 go to the same formatter, and a
                    ' VAR outside 0 to 13 leaves newSTR empty, so nothing is added. tempSpace is
                    ' prefixed to the whole block a formatter returns, so in a two-line block only
                    ' the first line gets it.
                    Select Case SL(L).VAR
                        Case 0 ' gammad
                            newSTR = tempSpace & PAR_CHANGEcommand_Gd(isCL, MyB, nL, SL(L), MyU, LayerBaseDes)
                        Case 1 ' gammab
                            newSTR = tempSpace & PAR_CHANGEcommand_Gb(MyB, nL, SL(L), MyU, LayerBaseDes)
                        Case 2 ' gammaw
                            newSTR = tempSpace & PAR_CHANGEcommand_Gw(MyB, nL, SL(L), MyU, LayerBaseDes)
                        Case 3 ' cohe
                            newSTR = tempSpace & PAR_CHANGEcommand_COHE(isCL, MyB, nL, SL(L), MyU, nL, LayerBaseDes, DS.ProjectInfo)
                        Case 4 ' frict
                            ' For the friction and ka formatters, the second nL is likewise the
                            ' isCL index iSL.
                            newSTR = tempSpace & PAR_CHANGEcommand_FR(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 5 ' ka
                            newSTR = tempSpace & PAR_CHANGEcommand_KA(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 6 ' kp
                            newSTR = tempSpace & PAR_CHANGEcommand_Kp(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 7 'STIFAC
                            newSTR = tempSpace & PAR_CHANGEcommand_STIFAC(MyB, nL, SL(L), LayerBaseDes)
                        Case 8 ' su
                            newSTR = tempSpace & PAR_CHANGEcommand_Su(isCL, MyB, nL, SL(L), MyU, nL, LayerBaseDes, DS.ProjectInfo)
                        Case 9 ' Eu
                            newSTR = tempSpace & PAR_CHANGEcommand_Eu(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 10
                            newSTR = tempSpace & PAR_CHANGEcommand_Kwu(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 11
                            newSTR = tempSpace & PAR_CHANGEcommand_UBEHAVI(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 12
                            newSTR = tempSpace & PAR_CHANGEcommand_UBEHAVI(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 13
                            newSTR = tempSpace & PAR_CHANGEcommand_PERM(MyB, nL, SL(L), LayerBaseDes)

                    End Select

                    ' Only non-empty text is appended. A layer-line change stops after its first
                    ' non-empty command because its layer does not depend on the position; if the
                    ' formatter returns "" (for example, the layer is flagged in isCL), the next
                    ' pass tries the same layer again.
                    If newSTR <> "" Then
                        tSTR = tSTR & newSTR
                        If IsLineLayer = True Then Exit For
                    End If
                Next
            Next

        Catch ex As Exception
            ' Any exception while building is passed on to the caller, so a failure is not taken
            ' for a stage with no soil changes.
            Throw

        End Try

        ' Returns the joined commands, or "" when no change matched or every formatter returned
        ' "".
        If tSTR <> "" Then Return tSTR
        Return ""
    End Function
    ''' <summary>
    ''' Same as the one-dimensional version, except that the layer flags differ per change. isCLBASE
    ''' is read as (layer number, change index), and column L is copied into a fresh isCL before
    ''' change L is tested. Its first dimension sets the scan range, as isCL's upper bound does in
    ''' the other overload.
    ''' </summary>
    Public Function PAR_GenerateSoilChangeCommands(ByRef SL As List(Of SOIL_CHANGE), ByRef isCLBASE(,) As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef LSi() As Integer, ByVal MyN As Integer, ByVal MyU As Integer,
                                                  ByVal tempSpace As String, ByRef LayerBaseDes As String, ByRef Windex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection) As String
        Dim tSTR As String = ""                           ' Stringa contenente i comandi
        Dim newSTR As String = ""                         ' Stringa contenente i nuovi comandi da assegnare

        Try

            Dim L As Integer, c As Integer, Lsoil As Integer
            Dim mC, iC As Integer

            iC = isCLBASE.GetUpperBound(0)

            mC = SL.Count - 1
            If mC < 0 Then Return ""
            Dim nL As Integer
            Dim nLT As Integer = MyB.Nlayers
            Dim IsLineLayer As Boolean = False

            For L = 0 To mC
                ' A new array is made for each change, so flags from an earlier column never carry
                ' over. Element 0 stays False because copying starts at 1. Example: with isCLBASE
                ' sized (3, 5), change 2 uses isCLBASE(1,2) to isCLBASE(3,2) as the flags for
                ' layers 1 to 3.
                Dim isCL(iC) As Boolean
                For c = 1 To iC
                    isCL(c) = isCLBASE(c, L)
                Next
                If DS.UseRightWall Then
                    Select Case SL(L).AppliedWall
                        Case 0
                        Case 1
                            If Windex <> 0 Then Continue For
                        Case 2
                            If Windex <> 1 Then Continue For
                    End Select
                End If
                If SL(L).nACT <> MyN Then Continue For
                For Lsoil = 0 To Math.Min(iC, LSi.GetUpperBound(0))
                    'verifica il soil index
                    If SL(L).IsAppliedToLayer = False Then
                        If SL(L).Soil_Index = LSi(Lsoil) Then
                            nL = Lsoil + 1
                            IsLineLayer = False
                            GoTo INIZIO
                        End If
                        Continue For
                    Else
                        'verifica il numero del layer linea
                        If SL(L).nLayer > nLT Then Continue For
                        nL = SL(L).nLayer
                        IsLineLayer = True
                        GoTo INIZIO
                    End If
                    Continue For
INIZIO:
                    newSTR = ""
                    Select Case SL(L).VAR
                        Case 0 ' gammad
                            newSTR = tempSpace & PAR_CHANGEcommand_Gd(isCL, MyB, nL, SL(L), MyU, LayerBaseDes)
                        Case 1 ' gammab
                            newSTR = tempSpace & PAR_CHANGEcommand_Gb(MyB, nL, SL(L), MyU, LayerBaseDes)
                        Case 2 ' gammaw
                            newSTR = tempSpace & PAR_CHANGEcommand_Gw(MyB, nL, SL(L), MyU, LayerBaseDes)
                        Case 3 ' cohe
                            newSTR = tempSpace & PAR_CHANGEcommand_COHE(isCL, MyB, nL, SL(L), MyU, nL, LayerBaseDes, DS.ProjectInfo)
                        Case 4 ' frict
                            newSTR = tempSpace & PAR_CHANGEcommand_FR(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 5 ' ka
                            newSTR = tempSpace & PAR_CHANGEcommand_KA(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 6 ' kp
                            newSTR = tempSpace & PAR_CHANGEcommand_Kp(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 7 'STIFAC
                            newSTR = tempSpace & PAR_CHANGEcommand_STIFAC(MyB, nL, SL(L), LayerBaseDes)
                        Case 8 ' su
                            newSTR = tempSpace & PAR_CHANGEcommand_Su(isCL, MyB, nL, SL(L), MyU, nL, LayerBaseDes, DS.ProjectInfo)
                        Case 9 ' Eu
                            newSTR = tempSpace & PAR_CHANGEcommand_Eu(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 10
                            newSTR = tempSpace & PAR_CHANGEcommand_Kwu(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 11
                            newSTR = tempSpace & PAR_CHANGEcommand_UBEHAVI(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 12
                            newSTR = tempSpace & PAR_CHANGEcommand_UBEHAVI(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 13
                            newSTR = tempSpace & PAR_CHANGEcommand_PERM(MyB, nL, SL(L), LayerBaseDes)

                    End Select

                    If newSTR <> "" Then
                        tSTR = tSTR & newSTR
                        If IsLineLayer = True Then Exit For
                    End If
                Next
            Next

        Catch ex As Exception
            ' Any exception, including an isCLBASE without a column for some change, is passed on
            ' to the caller.
            Throw

        End Try

        If tSTR <> "" Then Return tSTR
        Return ""
    End Function

    ''' <summary>
    ''' Variant in which layer-line changes are matched through LINDEX. Position Lsoil stands for
    ''' layer Lsoil + 1, and a change whose nLayer equals LINDEX(Lsoil) is written for that
    ''' position's layer, not for nLayer itself. Example: LINDEX = {5, 7, 9} and nLayer 7 match
    ''' position 1, so the command names layer 2 and reads isCL(2).
    ''' </summary>
    Public Function PAR_GenerateSoilChangeCommandsLayerLinesIndex(ByRef SL As List(Of SOIL_CHANGE), ByRef isCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef LSi() As Integer, ByVal MyN As Integer, ByVal MyU As Integer,
                                                  ByVal tempSpace As String, ByRef LayerBaseDes As String, ByRef LINDEX() As Integer, ByRef Windex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection) As String

        Dim tSTR As String = ""                           ' Stringa contenente i comandi
        Dim newSTR As String = ""                         ' Stringa contenente i nuovi comandi da assegnare

        Try

            Dim L As Integer, c As Integer, Lsoil As Integer
            Dim mC, iC As Integer

            iC = isCL.GetUpperBound(0)
            mC = SL.Count - 1
            If mC < 0 Then Return ""
            Dim nL As Integer
            Dim nLT As Integer = LINDEX.GetUpperBound(0)
            Dim IsLineLayer As Boolean = False

            For L = 0 To mC
                If DS.UseRightWall Then
                    Select Case SL(L).AppliedWall
                        Case 0
                        Case 1
                            If Windex <> 0 Then Continue For
                        Case 2
                            If Windex <> 1 Then Continue For
                    End Select
                End If
                If SL(L).nACT <> MyN Then Continue For
                For Lsoil = 0 To Math.Min(iC, LSi.GetUpperBound(0))
                    'verifica il soil index
                    If SL(L).IsAppliedToLayer = False Then
                        If SL(L).Soil_Index = LSi(Lsoil) Then
                            nL = Lsoil + 1
                            IsLineLayer = False
                            GoTo INIZIO
                        End If
                        Continue For
                    Else
                        'verifica il numero del layer linea
                        If SL(L).nLayer = LINDEX(Lsoil) Then
                            ' Here the layer number comes from the position for layer lines too,
                            ' so the number written and the isCL flag read refer to the same
                            ' layer.
                            nL = Lsoil + 1
                            IsLineLayer = True
                            GoTo INIZIO
                        End If
                        Continue For
                    End If
                    Continue For
INIZIO:
                    newSTR = ""
                    Select Case SL(L).VAR
                        Case 0 ' gammad
                            newSTR = tempSpace & PAR_CHANGEcommand_Gd(isCL, MyB, nL, SL(L), MyU, LayerBaseDes)
                        Case 1 ' gammab
                            newSTR = tempSpace & PAR_CHANGEcommand_Gb(MyB, nL, SL(L), MyU, LayerBaseDes)
                        Case 2 ' gammaw
                            newSTR = tempSpace & PAR_CHANGEcommand_Gw(MyB, nL, SL(L), MyU, LayerBaseDes)
                        Case 3 ' cohe
                            newSTR = tempSpace & PAR_CHANGEcommand_COHE(isCL, MyB, nL, SL(L), MyU, nL, LayerBaseDes, DS.ProjectInfo)
                        Case 4 ' frict
                            newSTR = tempSpace & PAR_CHANGEcommand_FR(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 5 ' ka
                            newSTR = tempSpace & PAR_CHANGEcommand_KA(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 6 ' kp
                            newSTR = tempSpace & PAR_CHANGEcommand_Kp(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 7 'STIFAC
                            newSTR = tempSpace & PAR_CHANGEcommand_STIFAC(MyB, nL, SL(L), LayerBaseDes)
                        Case 8 ' su
                            newSTR = tempSpace & PAR_CHANGEcommand_Su(isCL, MyB, nL, SL(L), MyU, nL, LayerBaseDes, DS.ProjectInfo)
                        Case 9 ' Eu
                            newSTR = tempSpace & PAR_CHANGEcommand_Eu(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 10
                            newSTR = tempSpace & PAR_CHANGEcommand_Kwu(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 11
                            newSTR = tempSpace & PAR_CHANGEcommand_UBEHAVI(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 12
                            newSTR = tempSpace & PAR_CHANGEcommand_UBEHAVI(isCL, MyB, nL, SL(L), nL, LayerBaseDes)
                        Case 13
                            newSTR = tempSpace & PAR_CHANGEcommand_PERM(MyB, nL, SL(L), LayerBaseDes)

                    End Select


                    If newSTR <> "" Then
                        tSTR = tSTR & newSTR
                        ' After the first non-empty layer-line command the loop stops, so a value
                        ' appearing twice in LINDEX is written only for its first position.
                        If IsLineLayer = True Then Exit For
                    End If
                Next
            Next

        Catch ex As Exception
            ' Any exception, including LINDEX being shorter than the scanned range, is passed on
            ' to the caller.
            Throw

        End Try

        If tSTR <> "" Then Return tSTR
        Return ""
    End Function
    '************************************************************************
    '       ELENCO COMANDI CHANGE =>
    '************************************************************************
    '       ES.  change layer 2 gammad valore
    '
    Public Function PAR_CHANGEcommand_Gd(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByVal MyU As Integer, ByRef LayerBaseDes As String) As String
        ' Writes one "change" line setting gammad for layer nL1, with the value divided by ff. ff
        ' is 1000 when MyU is below 2; otherwise it is UnitConvert(1).g over UnitConvert(MyU -
        ' 1).g, so for MyU 2 the ratio is 1 and the value goes out unchanged. Example: VAL 18000
        ' with MyU 1 gives "gammad 18". LayerBaseDes is joined to the layer number with no space
        ' between them.
        Dim OUT_STR As String = ""
        Dim iL1 As Integer = nL1
        Dim ff As Double = 1000
        If MyU >= 2 Then ff = 1 * MOD_UnitConversions.UnitConvert(1).g / MOD_UnitConversions.UnitConvert(MyU - 1).g
        ' The Double is turned into text by VB's string conversion, which follows the current
        ' culture, so the decimal separator depends on the machine's settings.
        OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " gammad " & SL.VAL / ff & vbCrLf
        If OUT_STR <> "" Then Return OUT_STR
        Return ""
    End Function
    ''' <summary>
    ''' Uses the same scaling as the gammad formatter but writes gammab. No layer flag is checked,
    ''' so a matched change always produces a line.
    ''' </summary>
    Public Function PAR_CHANGEcommand_Gb(ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByVal MyU As Integer, ByRef LayerBaseDes As String) As String
        Dim OUT_STR As String = ""
        Dim iL1 As Integer = nL1
        Dim ff As Double = 1000
        ' ff is recomputed here rather than shared, so each formatter can be called on its own
        ' with any MyU.
        If MyU >= 2 Then ff = 1 * MOD_UnitConversions.UnitConvert(1).g / MOD_UnitConversions.UnitConvert(MyU - 1).g
        OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " gammab " & SL.VAL / ff & vbCrLf
        If OUT_STR <> "" Then Return OUT_STR
        Return ""
    End Function
    ''' <summary>
    ''' Writes gammaw with the same factor. Example: VAL 10000 with MyU 0 writes "gammaw 10". No
    ''' layer flag is checked.
    ''' </summary>
    Public Function PAR_CHANGEcommand_Gw(ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByVal MyU As Integer, ByRef LayerBaseDes As String) As String
        Dim OUT_STR As String = ""
        Dim iL1 As Integer = nL1
        Dim ff As Double = 1000
        If MyU >= 2 Then ff = 1 * MOD_UnitConversions.UnitConvert(1).g / MOD_UnitConversions.UnitConvert(MyU - 1).g
        OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " gammaw " & SL.VAL / ff & vbCrLf
        If OUT_STR <> "" Then Return OUT_STR
        Return ""
    End Function

    ''' <summary>
    ''' Emits friction changes only when IsCL(iSL) is False, and writes the value unscaled. TYPE -1
    ''' writes u-frict, 1 writes d-frict, 0 writes both lines, and any other TYPE writes nothing.
    ''' Example: TYPE 0, VAL 30, layer 2 produces two lines, one for u-frict 30 and one for d-frict
    ''' 30.
    ''' </summary>
    Public Function PAR_CHANGEcommand_FR(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByRef iSL As Integer, ByRef LayerBaseDes As String) As String
        Dim OUT_STR As String = ""
        Dim iL1 As Integer = nL1                                     ' id layer
        ' IsCL is read at iSL, which the callers set to the layer number, so the array must reach
        ' that index.
        If IsCL(iSL) = False Then
            Select Case SL.TYPE
                Case -1
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " u-frict " & SL.VAL & vbCrLf
                Case 0
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " u-frict " & SL.VAL & vbCrLf
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " d-frict " & SL.VAL & vbCrLf
                Case 1
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " d-frict " & SL.VAL & vbCrLf
            End Select
        End If
        If OUT_STR <> "" Then Return OUT_STR
        Return ""
    End Function
    ''' <summary>
    ''' Scales by ff, which is 1000 when MyU is below 2 and 1/ConvC otherwise, so from MyU 2 upward
    ''' the value written is VAL times ConvC. Example: VAL 20000 with MyU 1 gives 20; VAL 5 with
    ''' ConvC 2 and MyU 3 gives 10. It follows the same flag and TYPE rules as the friction
    ''' formatter.
    ''' </summary>
    Public Function PAR_CHANGEcommand_COHE(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByVal MyU As Integer, ByRef iSL As Integer, ByRef LayerBaseDes As String, ByRef MyI As MODprojectInfo.ProjectInformation) As String
        Dim OUT_STR As String = ""
        Dim iL1 As Integer = nL1
        Dim ff As Double = 1000
        If MyU >= 2 Then ff = 1 / MyI.ConvC

        ' A layer flagged True produces "", which makes a layer-line caller try the next position.
        If IsCL(iSL) = False Then
            Select Case SL.TYPE
                Case -1
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " u-cohe " & SL.VAL / ff & vbCrLf
                Case 0
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " u-cohe " & SL.VAL / ff & vbCrLf
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " d-cohe " & SL.VAL / ff & vbCrLf
                Case 1
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " d-cohe " & SL.VAL / ff & vbCrLf
            End Select
        End If

        If OUT_STR <> "" Then Return OUT_STR
        Return ""
    End Function
    ''' <summary>
    ''' Writes u-ka, d-ka or both, unscaled, under the same IsCL(iSL) and TYPE rules as friction.
    ''' Any other TYPE, or a flagged layer, returns "".
    ''' </summary>
    Public Function PAR_CHANGEcommand_KA(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByVal nL1 As Integer, ByRef SL As SOIL_CHANGE, ByRef iSL As Integer, ByRef LayerBaseDes As String) As String
        Dim OUT_STR As String = ""
        Dim iL1 As Integer = nL1

        If IsCL(iSL) = False Then
            Select Case SL.TYPE
                Case -1
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " u-ka " & SL.VAL & vbCrLf
                Case 0
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " u-ka " & SL.VAL & vbCrLf
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " d-ka " & SL.VAL & vbCrLf
                Case 1
                    OUT_STR = OUT_STR & "change " & LayerBaseDes & iL1 & " d-ka " & SL.VAL & vbCrLf
            End Select
        End If

        If OUT_STR <> "" Then Return OUT_STR
        Return ""
    End Function

End Module
End Namespace
