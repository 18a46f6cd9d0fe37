' Parses space-separated numeric rows from a text block into up to eight parallel Double arrays,
' builds readable text for soil property change records, finds the active change value for one
' property, and writes a change record as delimited text. A change record is active for a step
' number MyN when MyN lies between its nACT and nFIN, both inclusive. Its VAR code picks the
' property: 0 to 13 in the text builders, 3, 4, 8, 11 and 12 in the lookups. Its TYPE picks the
' side, and BOTH matches any side. The parser gives back the position just after the block so that
' the caller can go on reading from there.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Reads rows from S, starting at index nS, until a row that is exactly "\END". Column k of row
    ''' u goes into PARk(u), up to nPARAM columns. Arrays whose RedimK flag is set and whose k is no
    ''' more than nPARAM are cut to one element at the start and then grown by one element per row.
    ''' Every value must be followed by a space on its own line, and every row, "\END" included,
    ''' must end with vbNewLine, because each token is cut at the next space and each row at the
    ''' next line break. Returns the index just past the "\END" line break.
    ''' </summary>
    Public Function PAR_ToPARAM_upTo8(ByRef PAR1() As Double, ByRef PAR2() As Double, ByRef PAR3() As Double, ByRef PAR4() As Double, ByRef PAR5() As Double, ByRef PAR6() As Double, ByRef PAR7() As Double, ByRef PAR8() As Double, ByVal Redim1 As Boolean, ByVal Redim2 As Boolean, ByVal Redim3 As Boolean, ByVal Redim4 As Boolean, ByVal Redim5 As Boolean, ByVal Redim6 As Boolean, ByVal Redim7 As Boolean, ByVal Redim8 As Boolean, ByVal nPARAM As Integer, ByVal nS As Integer, ByRef S As String) As Integer
        Dim TT As String
        Dim T As String
        Dim x As Integer
        Dim u As Integer
        Dim Retval As String
        ' ReDim Preserve to (0) keeps element 0, so an empty block ("\END" right away) leaves each
        ' flagged array with one old or zero element, not an empty array.
        If Redim1 And nPARAM >= 1 Then ReDim Preserve PAR1(0)
        If Redim2 And nPARAM >= 2 Then ReDim Preserve PAR2(0)
        If Redim3 And nPARAM >= 3 Then ReDim Preserve PAR3(0)
        If Redim4 And nPARAM >= 4 Then ReDim Preserve PAR4(0)
        If Redim5 And nPARAM >= 5 Then ReDim Preserve PAR5(0)
        If Redim6 And nPARAM >= 6 Then ReDim Preserve PAR6(0)
        If Redim7 And nPARAM >= 7 Then ReDim Preserve PAR7(0)
        If Redim8 And nPARAM >= 8 Then ReDim Preserve PAR8(0)
        ' u is the index of the current row and starts at -1, so the first data row is stored at
        ' index 0.
        u = -1
        Do
            ' Takes the whole current line, from nS up to its line break, only to test it for the
            ' "\END" marker. Parsing of the values then starts again from the same nS.
            x = S.IndexOf(vbNewLine, nS)
            T = S.Substring(nS, x - nS)
            ' Example: S = "1.0 2.0 " & vbNewLine & "\END" & vbNewLine, with nS = 0 and nPARAM =
            ' 2. The first line is stored as PAR1(0) = 1 and PAR2(0) = 2, and nS moves to 10. Here
            ' the line is "\END", so nS = 14 + 2 = 16, which is returned.
            If T = "\END" Then
                nS = x + 2
                Exit Do
            End If
            u = u + 1
            ' Each array grows by one element per data row, and Preserve keeps the rows already
            ' read.
            If Redim1 And nPARAM >= 1 Then ReDim Preserve PAR1(u)
            If Redim2 And nPARAM >= 2 Then ReDim Preserve PAR2(u)
            If Redim3 And nPARAM >= 3 Then ReDim Preserve PAR3(u)
            If Redim4 And nPARAM >= 4 Then ReDim Preserve PAR4(u)
            If Redim5 And nPARAM >= 5 Then ReDim Preserve PAR5(u)
            If Redim6 And nPARAM >= 6 Then ReDim Preserve PAR6(u)
            If Redim7 And nPARAM >= 7 Then ReDim Preserve PAR7(u)
            If Redim8 And nPARAM >= 8 Then ReDim Preserve PAR8(u)
' Skips leading spaces one character at a time, so columns may be padded with any number of
' spaces. Each Loop label below does the same before its own column.
Loop12:
            TT = S.Substring(nS, 1)
            If TT = " " Then
                nS = nS + 1
                GoTo Loop12
            End If
            ' The token runs from nS up to the next space. CDbl then converts it, and a
            ' non-numeric token throws out of this function, since it has no handler.
            x = S.IndexOf(" ", nS)
            T = S.Substring(nS, x - nS)
            ' Column 1 is written without checking Redim1, so PAR1 must already be large enough
            ' when Redim1 is False.
            PAR1(u) = CDbl(T)
            nS = x + 1
            ' Each later column is always read to move nS forward, even when its flag is off. This
            ' keeps the columns in place, but the value is stored only when that column's Redim
            ' flag is set.
            If nPARAM <> 1 Then
Loop1:
                TT = S.Substring(nS, 1)
                If TT = " " Then
                    nS = nS + 1
                    GoTo Loop1
                End If
                x = S.IndexOf(" ", nS)
                T = S.Substring(nS, x - nS)
                If Redim2 Then
                    PAR2(u) = CDbl(T)
                    Retval = Retval & T & vbNewLine
                End If
                nS = x + 1
                ' Jumping to L1 once nPARAM columns are read skips the rest of the line, so extra
                ' tokens after the nPARAM-th are ignored.
                If nPARAM = 2 Then GoTo L1
Loop2:
                TT = S.Substring(nS, 1)
                If TT = " " Then
                    nS = nS + 1
                    GoTo Loop2
                End If
                x = S.IndexOf(" ", nS)
                T = S.Substring(nS, x - nS)
                If Redim3 Then PAR3(u) = CDbl(T)
                nS = x + 1
                If nPARAM = 3 Then GoTo L1
Loop3:
                TT = S.Substring(nS, 1)
                If TT = " " Then
                    nS = nS + 1
                    GoTo Loop3
                End If
                x = S.IndexOf(" ", nS)
                T = S.Substring(nS, x - nS)
                If Redim4 Then PAR4(u) = CDbl(T)
                nS = x + 1
                If nPARAM = 4 Then GoTo L1
Loop4:
                TT = S.Substring(nS, 1)
                If TT = " " Then
                    nS = nS + 1
                    GoTo Loop4
                End If
                x = S.IndexOf(" ", nS)
                T = S.Substring(nS, x - nS)
                If Redim5 Then PAR5(u) = CDbl(T)
                nS = x + 1
                If nPARAM = 5 Then GoTo L1
Loop5:
                TT = S.Substring(nS, 1)
                If TT = " " Then
                    nS = nS + 1
                    GoTo Loop5
                End If
                x = S.IndexOf(" ", nS)
                T = S.Substring(nS, x - nS)
                If Redim6 Then PAR6(u) = CDbl(T)
                nS = x + 1
                If nPARAM = 6 Then GoTo L1
Loop6:
                TT = S.Substring(nS, 1)
                If TT = " " Then
                    nS = nS + 1
                    GoTo Loop6
                End If
                x = S.IndexOf(" ", nS)
                T = S.Substring(nS, x - nS)
                If Redim7 Then PAR7(u) = CDbl(T)
                nS = x + 1
                If nPARAM = 7 Then GoTo L1
Loop7:
                TT = S.Substring(nS, 1)
                If TT = " " Then
                    nS = nS + 1
                    GoTo Loop7
                End If
                x = S.IndexOf(" ", nS)
                T = S.Substring(nS, x - nS)
                If Redim8 Then PAR8(u) = CDbl(T)
                nS = x + 1
            End If
' Moves nS to the start of the next line by going past the next line break. The + 2 is the length
' of vbNewLine.
L1:
            nS = S.IndexOf(vbNewLine, nS) + 2
        Loop

        ' The returned index lets the caller read whatever section follows the "\END" line.
        PAR_ToPARAM_upTo8 = nS
    End Function
    ''' <summary>
    ''' Builds the display text for every change in SL that applies to soil nSoil, or to borehole
    ''' layer iLayer when the record is tied to a layer, and is active at step MyN. Each change
    ''' gives one line: a side label and the soil name, then an optional "LW: " or "RW: " wall
    ''' marker, then the property with its unit. An empty list gives Nothing, and any exception
    ''' gives "".
    ''' </summary>
    Public Function RETURN_SoilChangeString(ByRef SL As List(Of MOD_PARATIE.SOIL_CHANGE), ByRef nSoil As Integer, ByRef MyN As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef iLayer As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MyI As ProjectInformation) As String

        ' An empty list returns Nothing rather than "", so callers must handle both.
        If SL.Count = 0 Then Return Nothing
        Dim MyStr As String = ""
        Dim i As Integer
        Dim x As String = ""
        Dim U1 As String = " pcf"
        Dim U2 As String = " ksf"
        Dim U3 As String = " kcf"
        Dim U4 As String = " psf"
        Dim U5 As String = " ft/sec"
        Try
            ' MyU of 0 or 1 keeps the fixed imperial labels, and any other value takes the unit
            ' labels from the project information. Example: VAR 3 with VAL 200 and MyU 0 gives
            ' "c'= 200 psf".
            If Not MyU < 2 Then
                U4 = " " & MyI.UnitC
                U1 = " " & MyI.UnitDS
                U2 = " " & MyI.UnitS
                U3 = " " & MyI.UnitS & "/m"
                U5 = " " & MyI.UnitL & "/sec"
            End If
            For i = 0 To SL.Count - 1
                x = ""
                ' Records not tied to a layer match on soil index only. Records tied to a layer
                ' match only when their layer is iLayer and within the boring's layer count.
                If SL(i).IsAppliedToLayer = False Then
                    If Not SL(i).Soil_Index = nSoil Then Continue For
                Else
                    ' Writes the layer's soil index into the record's Soil_Index, so that the
                    ' lookups into MySoils below use the soil of that layer.
                    If SL(i).nLayer = iLayer And SL(i).nLayer <= MyB.Nlayers Then
                        SL(i).Soil_Index = MyB.MyLayers(iLayer).LayerIndx
                    Else
                        Continue For
                    End If
                End If

                ' The window is inclusive at both ends. For example, nACT 2 and nFIN 4 are shown
                ' for MyN 2, 3 and 4.
                If SL(i).nACT <= MyN And SL(i).nFIN >= MyN Then
                    ' Cases 5 and 6 apply to non-clay soils (SoilType other than 1), and cases 8
                    ' to 12 to clay (SoilType 1). When the case does not match the soil type, x
                    ' stays "" and nothing is added. Case 6 on clay adds an explanatory line
                    ' instead.
                    Select Case SL(i).VAR
                        Case 0
                            x = "gd= " & CStr(SL(i).VAL) & U1 & vbNewLine
                        Case 1
                            x = "g'= " & CStr(SL(i).VAL) & U1 & vbNewLine
                        Case 2
                            x = "gw= " & CStr(SL(i).VAL) & U1 & vbNewLine
                        Case 3
                            x = "c'= " & CStr(SL(i).VAL) & U4 & vbNewLine
                        Case 4
                            x = "fr= " & CStr(SL(i).VAL) & " deg" & vbNewLine
                        Case 5
                            If Not MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Non clay Spring KaP= " & CStr(SL(i).VAL) & vbNewLine

                        Case 6
                            If Not MySoils(SL(i).Soil_Index).SoilType = 1 Then
                                x = "Non clay Spring KpP= " & CStr(SL(i).VAL) & vbNewLine
                            Else
                                x = "Kp Change not applicable for clay type soil. " & vbNewLine
                            End If

                        Case 7
                            x = "Emult= " & CStr(SL(i).VAL) & vbNewLine
                        Case 8
                            If MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Su= " & CStr(SL(i).VAL) & U4 & vbNewLine
                        Case 9
                            If MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Eu= " & CStr(SL(i).VAL) & U2 & vbNewLine
                        Case 10
                            If MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Kwu= " & CStr(SL(i).VAL) & U3 & vbNewLine
                        Case 11
                            If MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Drained" & vbNewLine
                        Case 12
                            If MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Undrained" & vbNewLine
                        Case 13
                            x = "Perm kZ= " & CStr(SL(i).VAL) & U5 & vbNewLine
                    End Select

                    ' Only VAR codes 2 and above get a wall marker and a side label. Codes 0 and 1
                    ' get only the plain "Set: name" prefix.
                    If SL(i).VAR >= 2 And x <> "" Then
                        If x <> "" Then
                            If SL(i).AppliedWall <> AppliedToWall.BOTH Then
                                Select Case SL(i).AppliedWall
                                    Case AppliedToWall.LeftWall_ONLY
                                        x = "LW: " & x
                                    Case AppliedToWall.RightWall_ONLY
                                        x = "RW: " & x
                                End Select
                            End If
                        End If
                        ' The side label goes in front of the wall marker. Example: "Upper sides,
                        ' Set: " & name & " LW: c'= 200 psf".
                        Select Case SL(i).TYPE
                            Case AppliedToSide.UPPER
                                x = "Upper sides, Set: " & MySoils(SL(i).Soil_Index).Name & " " & x
                            Case AppliedToSide.BOTH
                                x = "Both sides, Set: " & MySoils(SL(i).Soil_Index).Name & " " & x
                            Case AppliedToSide.LOWER
                                x = "Lower sides, Set: " & MySoils(SL(i).Soil_Index).Name & " " & x
                        End Select
                    Else
                        If x <> "" Then
                            x = "Set: " & MySoils(SL(i).Soil_Index).Name & " " & x
                        End If
                    End If

                    MyStr = MyStr & x

                End If


            Next

        Catch EX As Exception
            ' Any failure, for example a Soil_Index outside MySoils, discards all the text built
            ' so far.
            MyStr = ""
        End Try

        RETURN_SoilChangeString = MyStr

    End Function
    ''' <summary>
    ''' Same filtering and text as the boring overload, but the layers come from a list of surface
    ''' lines, and permeability is labelled per day. The wall marker is added at the end of the line
    ''' instead of after the soil name.
    ''' </summary>
    Public Function RETURN_SoilChangeString(ByRef SL As List(Of MOD_PARATIE.SOIL_CHANGE), ByRef nSoil As Integer, ByRef MyN As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef iLayer As Integer, ByRef MyB As List(Of ModBorings.SurfaceLine), ByRef MyI As ProjectInformation) As String

        If SL.Count = 0 Then Return Nothing
        Dim MyStr As String = ""
        Dim i As Integer
        Dim x As String = ""
        Dim U1 As String = " pcf"
        Dim U2 As String = " ksf"
        Dim U3 As String = " kcf"
        Dim U4 As String = " psf"
        Dim U5 As String = " ft/day"
        Try
            If Not MyU < 2 Then
                U4 = " " & MyI.UnitC
                U1 = " " & MyI.UnitDS
                U2 = " " & MyI.UnitS
                U3 = " " & MyI.UnitS & "/m"
                U5 = " " & MyI.UnitL & "/day"
            End If
            For i = 0 To SL.Count - 1
                x = ""
                If SL(i).IsAppliedToLayer = False Then
                    If Not SL(i).Soil_Index = nSoil Then Continue For
                Else
                    ' Layers are checked against the list bounds (Count - 1), and the soil index
                    ' comes from the surface line's Index.
                    If SL(i).nLayer = iLayer And SL(i).nLayer <= MyB.Count - 1 Then
                        SL(i).Soil_Index = MyB(iLayer).Index
                    Else
                        Continue For
                    End If
                End If

                If SL(i).nACT <= MyN And SL(i).nFIN >= MyN Then
                    Select Case SL(i).VAR
                        Case 0
                            x = "gd= " & CStr(SL(i).VAL) & U1 & vbNewLine
                        Case 1
                            x = "g'= " & CStr(SL(i).VAL) & U1 & vbNewLine
                        Case 2
                            x = "gw= " & CStr(SL(i).VAL) & U1 & vbNewLine
                        Case 3
                            x = "c'= " & CStr(SL(i).VAL) & U4 & vbNewLine
                        Case 4
                            x = "fr= " & CStr(SL(i).VAL) & " deg" & vbNewLine
                        Case 5
                            If Not MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Non clay Spring KaP= " & CStr(SL(i).VAL) & vbNewLine
                        Case 6
                            If Not MySoils(SL(i).Soil_Index).SoilType = 1 Then
                                x = "Non clay Spring KpP= " & CStr(SL(i).VAL) & vbNewLine
                            Else
                                x = "Kp Change not applicable for clay type soil. " & vbNewLine
                            End If


                        Case 7
                            x = "Emult= " & CStr(SL(i).VAL) & vbNewLine
                        Case 8
                            If MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Su= " & CStr(SL(i).VAL) & U4 & vbNewLine
                        Case 9
                            If MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Eu= " & CStr(SL(i).VAL) & U2 & vbNewLine
                        Case 10
                            If MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Kwu= " & CStr(SL(i).VAL) & U3 & vbNewLine
                        Case 11
                            If MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Drained" & vbNewLine
                        Case 12
                            If MySoils(SL(i).Soil_Index).SoilType = 1 Then x = "Undrained" & vbNewLine
                        Case 13
                            x = "Perm kZ= " & CStr(SL(i).VAL) & U5 & vbNewLine
                    End Select

                    ' Side labels apply only to VAR 2 and above. Codes 0 and 1 get just "Set:
                    ' name".
                    If SL(i).VAR >= 2 And x <> "" Then
                        Select Case SL(i).TYPE
                            Case AppliedToSide.UPPER
                                x = "Upper sides, Set: " & MySoils(SL(i).Soil_Index).Name & " " & x
                            Case AppliedToSide.BOTH
                                x = "Both sides, Set: " & MySoils(SL(i).Soil_Index).Name & " " & x
                            Case AppliedToSide.LOWER
                                x = "Lower sides, Set: " & MySoils(SL(i).Soil_Index).Name & " " & x
                        End Select
                    ElseIf x <> "" Then
                        x = "Set: " & MySoils(SL(i).Soil_Index).Name & " " & x
                    End If

                    ' The wall marker is added for every VAR code, 0 and 1 included, because this
                    ' block only checks that x is not empty.
                    If x <> "" Then
                        If SL(i).AppliedWall <> AppliedToWall.BOTH Then
                            Select Case SL(i).AppliedWall
                                Case AppliedToWall.LeftWall_ONLY
                                    ' Inserts the marker just before the closing vbNewLine.
                                    ' Example: "Set: S c'= 200 psf" & vbNewLine becomes "Set: S
                                    ' c'= 200 psf LW" & vbNewLine.
                                    x = x.Insert(x.Length - vbNewLine.Length, " LW")
                                Case AppliedToWall.RightWall_ONLY
                                    x = x.Insert(x.Length - vbNewLine.Length, " RW")
                            End Select
                        End If
                    End If


                    MyStr = MyStr & x

                End If


            Next

        Catch EX As Exception
            MyStr = ""
        End Try

        RETURN_SoilChangeString = MyStr

    End Function

    ''' <summary>
    ''' Formats a single change record, with the same units and active-step test as the list
    ''' overloads. It leaves out the soil name and ignores layer binding, and it returns "" when the
    ''' record is for another soil or is not active at MyN.
    ''' </summary>
    Public Function RETURN_SoilChangeString(ByRef SL As MOD_PARATIE.SOIL_CHANGE, ByRef nSoil As Integer, ByRef MyN As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef MyI As ProjectInformation) As String

        Dim MyStr As String = ""
        Dim x As String = ""
        Dim U1 As String = " pcf"
        Dim U2 As String = " ksf"
        Dim U3 As String = " kcf"
        Dim U4 As String = " psf"
        Dim U5 As String = " ft/day"
        Try
            If Not MyU < 2 Then
                U4 = " " & MyI.UnitC
                U1 = " " & MyI.UnitDS
                U2 = " " & MyI.UnitS
                U3 = " " & MyI.UnitS & "/m"
                U5 = " " & MyI.UnitL & "/day"
            End If
            x = ""
            ' Only Soil_Index is compared here. IsAppliedToLayer and nLayer are not consulted.
            If SL.Soil_Index = nSoil Then

                If SL.nACT <= MyN And SL.nFIN >= MyN Then
                    Select Case SL.VAR
                        Case 0
                            x = "gd= " & CStr(SL.VAL) & U1 & vbNewLine
                        Case 1
                            x = "g'= " & CStr(SL.VAL) & U1 & vbNewLine
                        Case 2
                            x = "gw= " & CStr(SL.VAL) & U1 & vbNewLine
                        Case 3
                            x = "c'= " & CStr(SL.VAL) & U4 & vbNewLine
                        Case 4
                            x = "fr= " & CStr(SL.VAL) & " deg" & vbNewLine
                        Case 5
                            ' Unlike the list overloads, a KaP change on clay gives an explanatory
                            ' line here rather than nothing.
                            If Not MySoils(SL.Soil_Index).SoilType = 1 Then
                                x = "Non clay Spring KaP= " & CStr(SL.VAL) & vbNewLine
                            Else
                                x = "Ka Change not applicable for clay type soil. " & vbNewLine
                            End If

                        Case 6
                            If Not MySoils(SL.Soil_Index).SoilType = 1 Then
                                x = "Non clay Spring KpP= " & CStr(SL.VAL) & vbNewLine
                            Else
                                x = "Kp Change not applicable for clay type soil. " & vbNewLine
                            End If

                        Case 7
                            x = "Emult= " & CStr(SL.VAL) & vbNewLine
                        Case 8
                            If MySoils(SL.Soil_Index).SoilType = 1 Then x = "Su= " & CStr(SL.VAL) & U4 & vbNewLine
                        Case 9
                            If MySoils(SL.Soil_Index).SoilType = 1 Then x = "Eu= " & CStr(SL.VAL) & U2 & vbNewLine
                        Case 10
                            If MySoils(SL.Soil_Index).SoilType = 1 Then x = "Kwu= " & CStr(SL.VAL) & U3 & vbNewLine
                        Case 11
                            If MySoils(SL.Soil_Index).SoilType = 1 Then x = "Drained" & vbNewLine
                        Case 12
                            If MySoils(SL.Soil_Index).SoilType = 1 Then x = "Undrained" & vbNewLine
                        Case 13
                            x = "Perm kZ= " & CStr(SL.VAL) & U5 & vbNewLine
                    End Select

                    ' The side label is written without a soil name, for example "Both sides, Set:
                    ' fr= 30 deg".
                    If SL.VAR >= 2 And x <> "" Then
                        Select Case SL.TYPE
                            Case AppliedToSide.UPPER
                                x = "Upper sides, Set: " & x
                            Case AppliedToSide.BOTH
                                x = "Both sides, Set: " & x
                            Case AppliedToSide.LOWER
                                x = "Lower sides, Set: " & x
                        End Select
                    ElseIf x <> "" Then
                        x = "Set: " & x
                    End If

                    If x <> "" Then
                        If SL.AppliedWall <> AppliedToWall.BOTH Then
                            Select Case SL.AppliedWall
                                Case AppliedToWall.LeftWall_ONLY
                                    x = x.Insert(x.Length - vbNewLine.Length, " LW")
                                Case AppliedToWall.RightWall_ONLY
                                    x = x.Insert(x.Length - vbNewLine.Length, " RW")
                            End Select
                        End If
                    End If


                End If


            End If
            ' x stays "" when the record is skipped, so the result is then an empty string.
            MyStr = MyStr & x

        Catch EX As Exception
            MyStr = ""
        End Try

        RETURN_SoilChangeString = MyStr

    End Function

    ''' <summary>
    ''' Looks for the first active friction change (VAR 4) for soil nSL on side DR_SIDE, in list
    ''' order. On a match, it writes the value to MyVAL and returns True. Otherwise, and on any
    ''' exception, it returns False and leaves MyVAL unchanged.
    ''' </summary>
    Public Function RETURN_SOilChangeFriction(ByRef SL As List(Of MOD_PARATIE.SOIL_CHANGE), ByRef nSL As Integer, ByRef MyN As Integer, ByRef MyVAL As Double, ByRef DR_SIDE As Integer) As Boolean
        Dim i As Integer

        RETURN_SOilChangeFriction = False
        If SL.Count = 0 Then Exit Function
        Try

            For i = 0 To SL.Count - 1
                If SL(i).Soil_Index = nSL Then
                    If SL(i).nACT <= MyN And SL(i).nFIN >= MyN Then
                        If SL(i).VAR = 4 Then
                            ' A record with TYPE BOTH matches any requested side. Otherwise TYPE
                            ' must equal DR_SIDE.
                            If DR_SIDE = SL(i).TYPE Or SL(i).TYPE = AppliedToSide.BOTH Then
                                MyVAL = SL(i).VAL
                                RETURN_SOilChangeFriction = True
                                Exit Function
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Same search as the friction lookup, but over an array and for cohesion changes (VAR 3). A
    ''' Nothing array returns False at once.
    ''' </summary>
    Public Function RETURN_SOilChangeCeff(ByRef SL() As MOD_PARATIE.SOIL_CHANGE, ByRef nSL As Integer, ByRef MyN As Integer, ByRef MyVAL As Double, ByRef DR_SIDE As Integer) As Boolean
        Dim i As Integer

        RETURN_SOilChangeCeff = False
        If SL Is Nothing Then Exit Function
        Try

            For i = 0 To SL.GetUpperBound(0)
                If SL(i).Soil_Index = nSL Then
                    If SL(i).nACT <= MyN And SL(i).nFIN >= MyN Then
                        If SL(i).VAR = 3 Then
                            If DR_SIDE = SL(i).TYPE Or SL(i).TYPE = AppliedToSide.BOTH Then
                                MyVAL = SL(i).VAL
                                RETURN_SOilChangeCeff = True
                                Exit Function
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Same first-match search for undrained strength changes (VAR 8). MyVAL is written only when a
    ''' match is found.
    ''' </summary>
    Public Function RETURN_SOilChangeSu(ByRef SL() As MOD_PARATIE.SOIL_CHANGE, ByRef nSL As Integer, ByRef MyN As Integer, ByRef MyVAL As Double, ByRef DR_SIDE As Integer) As Boolean
        Dim i As Integer

        RETURN_SOilChangeSu = False
        If SL Is Nothing Then Exit Function
        Try

            For i = 0 To SL.GetUpperBound(0)
                If SL(i).Soil_Index = nSL Then
                    If SL(i).nACT <= MyN And SL(i).nFIN >= MyN Then
                        If SL(i).VAR = 8 Then
                            If DR_SIDE = SL(i).TYPE Or SL(i).TYPE = AppliedToSide.BOTH Then
                                MyVAL = SL(i).VAL
                                RETURN_SOilChangeSu = True
                                Exit Function
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Looks for a drainage change for soil nSL on side DR_SIDE. The first matching record in array
    ''' order decides the result: VAR 11 sets MyVAL to False and VAR 12 sets it to True. Either way
    ''' the function returns True, and it returns False when there is no match.
    ''' </summary>
    Public Function RETURN_SOilChangeUND(ByRef SL() As MOD_PARATIE.SOIL_CHANGE, ByRef nSL As Integer, ByRef MyN As Integer, ByRef MyVAL As Boolean, ByRef DR_SIDE As Integer) As Boolean
        Dim i As Integer

        RETURN_SOilChangeUND = False
        If SL Is Nothing Then Exit Function
        Try

            For i = 0 To SL.GetUpperBound(0)
                If SL(i).Soil_Index = nSL Then
                    If SL(i).nACT <= MyN And SL(i).nFIN >= MyN Then
                        ' Both codes are tested for each record, so a record found earlier wins
                        ' over later ones, whichever of the two codes it has.
                        If SL(i).VAR = 11 Then
                            If DR_SIDE = SL(i).TYPE Or SL(i).TYPE = AppliedToSide.BOTH Then
                                MyVAL = False
                                RETURN_SOilChangeUND = True
                                Exit Function
                            End If
                        End If
                        If SL(i).VAR = 12 Then
                            If DR_SIDE = SL(i).TYPE Or SL(i).TYPE = AppliedToSide.BOTH Then
                                MyVAL = True
                                RETURN_SOilChangeUND = True
                                Exit Function
                            End If
                        End If

                    End If
                End If
            Next

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Writes one record as text, with fields separated by DIVS. The fields depend on MyVER, and a
    ''' reader must expect the same layout for that version.
    ''' </summary>
    Public Function SoilChange_ToString(ByRef SL As MOD_PARATIE.SOIL_CHANGE, ByVal DIVS As String, ByRef MyVER As Double) As String
        SoilChange_ToString = ""
        ' For versions up to 8.153 there are six fields: nACT, nFIN, TYPE, VAL, Soil_Index, VAR.
        If MyVER <= 8.153 Then
            SoilChange_ToString = SoilChange_ToString & CStr(SL.nACT) & DIVS & CStr(SL.nFIN) & DIVS & CStr(SL.TYPE) & DIVS _
                & CStr(SL.VAL) & DIVS & CStr(SL.Soil_Index) & DIVS & CStr(SL.VAR) & vbNewLine
        Else
            ' Later versions write eight fields, with IsAppliedToLayer and nLayer placed before
            ' VAR. VAR therefore moves from the sixth to the eighth field.
            SoilChange_ToString = SoilChange_ToString & CStr(SL.nACT) & DIVS & CStr(SL.nFIN) & DIVS & CStr(SL.TYPE) & DIVS _
                 & CStr(SL.VAL) & DIVS & CStr(SL.Soil_Index) & DIVS _
                 & CStr(SL.IsAppliedToLayer) & DIVS & CStr(SL.nLayer) & DIVS & CStr(SL.VAR) & vbNewLine
        End If
        ' From 11.01 on, AppliedWall is written on a second line of its own. Versions above 8.153
        ' and below 11.01 write only the eight-field line.
        If MyVER >= 11.01 Then
            SoilChange_ToString = SoilChange_ToString & CStr(SL.AppliedWall) & vbNewLine
        End If
    End Function


End Module
End Namespace
