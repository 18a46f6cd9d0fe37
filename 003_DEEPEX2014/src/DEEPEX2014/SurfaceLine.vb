' Keeps a surface line as an ordered array PT of points, where X is the horizontal position and Y
' is the elevation, and offers the edits a caller needs: appending, resizing, splitting a segment
' at a given X, shifting, and reading its X and elevation bounds. List helpers insert, exchange
' and remove lines in a List(Of SurfaceLine). Segment intersections are appended to an array the
' caller supplies. Other routines work on a DesignSection: they draw the soil property table and
' the soil change labels, extend layer and water lines out to the second wall, and rebuild
' borings. Several methods catch exceptions and then return default values or stop partway
' through.
Imports Clipper2Lib
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODsoils
Namespace DEEPEX2014
Partial Module ModBorings


    Partial Public Class SurfaceLine

#Region "SurfaceLine"

        ''' <summary>
        ''' Does nothing when there are no points or when nP is past the last index.
        ''' </summary>
        Public Sub EditPoint(ByRef nP As Integer, ByRef Xmax As Double, ByRef Xmin As Double, ByRef EnableX As Boolean, ByRef Zmin As Double, ByRef Zmax As Double, nDES As Integer)
            Dim myform As FRM_Coordinates
            If PT Is Nothing Then Exit Sub
            If nP > PT.GetUpperBound(0) Then Exit Sub

            ' The coordinates form gets the point's X and Y, the X and Z limits, whether X can be
            ' edited, and nDES.
            myform = New FRM_Coordinates(PT(nP).X, PT(nP).Y, EnableX, True, Xmin, Xmax, Zmin, Zmax, nDES)
        End Sub
        ''' <summary>
        ''' Finds the first segment whose X range strictly contains X and puts a new vertex there,
        ''' with its elevation read from Y_Surface. nL is ByRef, so the caller gets back the index
        ''' of the segment's left vertex. Example: with PT X = 0, 5, 10 and X = 7, nL becomes 1 and
        ''' the line becomes 0, 5, 7, 10.
        ''' </summary>
        Private Sub Split_Line(ByRef X As Double, ByRef nL As Integer)
            'inserisci punto y su X in cella successiva a nl 
            Dim i, n, j As Integer
            n = PT.GetUpperBound(0)
            ' The strict comparisons assume PT is sorted by ascending X. An X equal to an existing
            ' vertex, or outside the line, matches no segment and the method exits without
            ' changes.
            For i = 0 To n - 1
                If X > PT(i).X And X < PT(i + 1).X Then
                    nL = i
                    ' The new point takes the slot after the left vertex of the segment.
                    j = nL + 1
                    GoTo there
                End If
            Next
            Exit Sub
there:
            If X = PT(nL + 1).X Or X = PT(nL).X Then Exit Sub
            ' The elevation is read before the array is resized, so it is interpolated on the line
            ' as it was.
            Dim Y As Double = Y_Surface(X)

            n = PT.GetUpperBound(0)
            ReDim Preserve PT(n + 1)
            ' Points are shifted from the end downwards so that none is overwritten before it has
            ' been moved. In the example, PT(2) is copied to PT(3) and then PT(2) receives the new
            ' point.
            For i = n To nL + 1 Step -1
                PT(i + 1).X = PT(i).X
                PT(i + 1).Y = PT(i).Y
            Next i
            PT(j).X = X
            PT(j).Y = Y

        End Sub
        ''' <summary>
        ''' Shifts every vertex of this line. If PT is Nothing, the exception is caught and nothing
        ''' changes.
        ''' </summary>
        Public Sub Move(ByVal DX As Double, ByVal DZ As Double)
            Try
                Dim i As Integer

                For i = 0 To PT.GetUpperBound(0)
                    PT(i).X += DX
                    PT(i).Y += DZ
                Next
            Catch ex As Exception : End Try
        End Sub
        ''' <summary>
        ''' Works on the SL argument rather than on this instance.
        ''' </summary>
        Public Sub MoveCoordinates(ByRef DX As Double, ByRef DZ As Double, ByRef SL As SurfaceLine)
            Dim i As Integer
            For i = 0 To SL.PT.GetUpperBound(0)
                SL.PT(i).X += DX
                SL.PT(i).Y += DZ
            Next i
        End Sub
        ''' <summary>
        ''' Calls the single-line overload for each element and passes the element to itself. A
        ''' Nothing array or element raises an exception that is caught, and the lines after it are
        ''' left unmoved.
        ''' </summary>
        Public Sub MoveCoordinates(ByRef DX As Double, ByRef DZ As Double, ByRef SL() As SurfaceLine)
            Try
                Dim i As Integer
                For i = 0 To SL.GetUpperBound(0)
                    SL(i).MoveCoordinates(DX, DZ, SL(i))
                Next i
            Catch ex As Exception : End Try
        End Sub
        ''' <summary>
        ''' List.Insert accepts indices from 0 to Count and throws for any other index.
        ''' </summary>
        Public Sub InsertInArray(ByRef SL As List(Of SurfaceLine), ByRef iIns As Integer, ByRef SLinsert As SurfaceLine)
            SL.Insert(iIns, SLinsert)
        End Sub
        ''' <summary>
        ''' Exchanges the contents of entries i1 and i2 through a temporary line: i1 is saved, i2 is
        ''' written into i1, and the saved copy goes into i2. Both indices must be valid.
        ''' </summary>
        Public Sub MoveWithinArray(ByRef SL As List(Of SurfaceLine), ByRef i1 As Integer, ByRef i2 As Integer)
            'sposta ST nella posizione occupata da s1
            Dim scopia As New SurfaceLine
            scopia.Copy(SL(i1), scopia)
            SL(i2).Copy(SL(i2), SL(i1))
            scopia.Copy(scopia, SL(i2))
        End Sub
        ''' <summary>
        ''' An out-of-range index jumps to the label, so the list is left as it was and no error
        ''' reaches the caller.
        ''' </summary>
        Public Sub DeleteFromArray(ByRef SL As List(Of SurfaceLine), ByRef i1 As Integer)
            'elimina item dall'array SurfaceLine
            On Error GoTo there
            SL.RemoveAt(i1)


there:
        End Sub
        ''' <summary>
        ''' Appends one point. With PT empty, j goes from -1 to 0 and a one-element array is
        ''' created. With three points (upper bound 2), the array grows to four and index 3 receives
        ''' the point.
        ''' </summary>
        Public Sub AddPoint(ByRef myx As Double, ByRef myy As Double)
            Dim j As Integer = -1
            If PT IsNot Nothing Then j = PT.GetUpperBound(0)
            j += 1
            ResetPoints(j, True)
            PT(j).X = myx
            PT(j).Y = myy
        End Sub
        ''' <summary>
        ''' nP is the new upper bound. A negative value clears the line to Nothing.
        ''' </summary>
        Public Sub ResetPoints(ByRef nP As Integer, Preserve As Boolean)

            If nP < 0 Then
                PT = Nothing
            Else
                ' With Preserve, existing points are kept. Without it, every point is reset to
                ' zero coordinates.
                If Preserve Then ReDim Preserve PT(nP) Else ReDim PT(nP)
            End If

        End Sub
        ''' <summary>
        ''' True only when both the X and the elevation of the cursor are within TOL of the first
        ''' vertex. A line with no points never matches.
        ''' </summary>
        Public Function PointIsCloseToStart(ByRef xCUR As Double, ByRef yCUR As Double, ByRef TOL As Double) As Boolean
            If PT Is Nothing Then
                Return False
            End If
            If VAL_IsWithinTolerance(xCUR, PT(0).X, TOL) And VAL_IsWithinTolerance(yCUR, PT(0).Y, TOL) Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Starts from the first vertex and keeps the larger X. If PT is Nothing, the exception is
        ''' caught and 0 is returned. The three sibling functions below follow the same pattern for
        ''' minimum X and for the elevation bounds read from Y.
        ''' </summary>
        Public Function ReturnMaxX() As Double
            Dim i, n As Integer
            Dim mymaxX As Double
            Try
                n = PT.GetUpperBound(0)
                mymaxX = PT(0).X
                For i = 0 To n
                    mymaxX = Math.Max(PT(i).X, mymaxX)
                Next
            Catch ex As Exception
            End Try
            Return mymaxX
        End Function
        Public Function ReturnMinX() As Double
            Dim i, n As Integer
            Dim myminx As Double
            Try
                n = PT.GetUpperBound(0)
                myminx = PT(0).X
                For i = 0 To n
                    myminx = Math.Min(PT(i).X, myminx)
                Next
            Catch ex As Exception
            End Try
            Return myminx
        End Function

        Public Function ReturnMaxZ() As Double
            Dim i, n As Integer
            Dim mymaxZ As Double
            Try
                n = PT.GetUpperBound(0)
                mymaxZ = PT(0).Y
                For i = 0 To n
                    mymaxZ = Math.Max(PT(i).Y, mymaxZ)
                Next
            Catch ex As Exception

            End Try
            Return mymaxZ
        End Function
        Public Function ReturnMinZ() As Double
            Dim i, n As Integer
            Dim myminZ As Double
            Try
                n = PT.GetUpperBound(0)
                myminZ = PT(0).Y
                For i = 0 To n
                    myminZ = Math.Min(PT(i).Y, myminZ)
                Next
            Catch ex As Exception

            End Try
            Return myminZ
        End Function

        ''' <summary>
        ''' Fills a text grid str(column, row) and draws it as a table. Row 0 holds the labels, row
        ''' 1 the units, and row i+2 describes layer line i through the soil it maps to. Column
        ''' groups are added as options apply: rock, springs, FE and nails.
        ''' </summary>
        Public Sub DrawSoilPropertyTable(ByRef g As Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, MyXo As Integer, MyZo As Integer, ByRef MyI As ProjectInformation, ByRef MyG As GraphSetting, ByRef MyFont As Font, ByRef MyFcolor As Color, ByRef Soils As List(Of Soil), Optional SetTransparent As Boolean = False, Optional TranLev As Integer = 100) 'soil property name c phi

            Dim cc, cphi, ceu, cgt, cOCR, cModel As String
            Dim OcrText As String
            Dim str(,), Ctxt As String
            Dim MyFont2 As Font
            MyFont2 = New Font(MyFont.FontFamily, 6, FontStyle.Regular)
            Dim UseSprings, UseRock, UsePlaxis As Boolean
            UseSprings = DS.UseSprings
            Dim i, ii, mynC, mynB, myRockRows, RockRows, myDeSp, DeSp, Plaxis, nColumns, my_nSOILS, mypa, n, ir, js, ks As Integer
            DeSp = 2
            Plaxis = 5

            Dim myBr() As Brush


            ' The rock columns are turned on by the first layer whose soil is type 5 with a rock
            ' strength model above 0. Plaxis then goes from 5 to 11, the last column index.
            For i = 0 To DS.LayerLines.Count - 1
                If Soils(DS.LayerLines(i).ReturnMyIndex(DS.LayerLines(i), MyN)).SoilType = 5 Then 'rock
                    If Soils(DS.LayerLines(i).ReturnMyIndex(DS.LayerLines(i), MyN)).RockStrengthModel > 0 Then
                        Plaxis = Plaxis + 6
                        UseRock = True
                        Exit For
                    End If
                End If
            Next i

            ' Springs add three columns and FE adds one. Example with every option on: 5 + 6 + 3 +
            ' 1 + 3 = 18, so there are columns 0 to 18.
            If DS.UseSprings Then Plaxis = Plaxis + 3
            If DS.UseFE Then Plaxis = Plaxis + 1

            Dim UseNails As Boolean
            ' Nail columns are added only when the section has soil nails and stage 0 of section
            ' MyN runs slope stability.
            If DS.SoilNails.Count <> 0 Then
                If DS.Staging(0).S(MyN).AnalyzeSlopeStability Then
                    Plaxis = Plaxis + 3
                    UseNails = True
                End If
            End If
            ' The number of layers plus one, which is the upper row index: the two header rows
            ' plus one row per layer.
            mynC = DS.LayerLines.Count - 1 + 2


            ' There is one brush per row. The header rows use the font color, and each layer row
            ' uses its soil color.
            ReDim str(Plaxis, mynC)
            ReDim myBr(mynC)
            myBr(0) = New SolidBrush(MyFcolor)
            ir = 0
            str(0, ir) = "Soil"
            str(1, ir) = "γt"
            str(2, ir) = "c'"
            str(3, ir) = "Su"
            str(4, ir) = "ɸ'"
            str(5, ir) = "OCR"
            ir = 1
            myBr(1) = New SolidBrush(MyFcolor)
            str(0, ir) = "Name"
            str(1, ir) = "(" & DS.ProjectInfo.UnitDS & ")"
            str(2, ir) = "(" & DS.ProjectInfo.UnitC & ")"
            str(3, ir) = "(" & DS.ProjectInfo.UnitC & ")"
            str(4, ir) = "(deg)"
            str(5, ir) = " "
            Dim sub_str As String
            Dim bUndraindBase As Boolean
            For i = 0 To DS.LayerLines.Count - 1
                ir = i + 2
                n = DS.LayerLines(i).ReturnMyIndex(DS.LayerLines(i), MyN)
                ii = n

                If SetTransparent Then
                    ' When SetTransparent is set, TranLev is the alpha of the soil color, so its
                    ' default of 100 draws the rows partly transparent.
                    myBr(ir) = New SolidBrush(Color.FromArgb(TranLev, Soils(ii).Color))
                Else
                    myBr(ir) = New SolidBrush(Soils(ii).Color)
                End If

                ' The rounded numbers are turned into strings here. Text such as "HB", "GSI" or
                ' "-" can then replace them in the same variables.
                cc = Math.Round(Soils(ii).c, 2)
                ceu = Math.Round(Soils(ii).Su, 2)
                cphi = Math.Round(Soils(ii).FR, 1)
                If Soils(ii).SoilType = 5 Then
                    Select Case Soils(ii).RockStrengthModel
                        Case 1
                            cphi = "HB"
                            cc = "mb, s"
                        Case 2, 3
                            cc = "GSI"
                            cphi = "HB"
                    End Select
                End If

                ' For type 1 soils, the undrained mode of stage 0 decides the name suffix and
                ' which strength values are shown. Undrained soils show phi 0 and no c'. In the
                ' per-soil mode, the soil's own IsUndrained flag decides. Other soil types show no
                ' Su.
                bUndraindBase = False
                If Soils(ii).SoilType = 1 Then
                    Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                        Case UndrainedAnalysisCode.Drained
                            sub_str = " (DR.)"
                            cphi = Math.Round(Soils(ii).FR, 1)
                            ceu = "-"
                        Case UndrainedAnalysisCode.UndrainedAll
                            sub_str = " (UND.)"
                            cphi = 0
                            cc = "-"
                            bUndraindBase = True
                        Case UndrainedAnalysisCode.Soil 'unloading
                            If Soils(ii).IsUndrained Then
                                cphi = 0
                                sub_str = " (UND.)"
                                cc = "-"
                                bUndraindBase = True
                            Else
                                sub_str = " (DR.)"
                            End If
                    End Select
                Else
                    sub_str = " "
                    ceu = " - "
                End If
                ' With springs and no slope stability analysis, c' and phi' of type 1 soils are
                ' blanked, and this overrides the choices made above.
                If DS.UseSprings And Not DS.Staging(0).S(MyN).AnalyzeSlopeStability Then
                    If Soils(ii).SoilType = 1 Then
                        cc = " - "
                        cphi = " - "
                    End If
                End If

                ' When Su rises with effective stress, the Su column shows a formula, SuStart +
                ' slope times σ'vo, capped at Su, in place of the single value.
                If Not UseSprings Then
                    If Soils(ii).SoilType = 1 Then
                        If bUndraindBase Then
                            If Soils(ii).UseClaySVEslope Then
                                ceu = Math.Round(Soils(ii).SuStart, DeSp) & "+" & Math.Round(Soils(ii).fClaySVEslope, 3) & GREEK_Sigma & "'vo <" & Math.Round(Soils(ii).Su, DeSp)
                            End If
                        End If
                    End If
                End If

                str(0, ir) = Soils(ii).Name & sub_str
                str(1, ir) = Math.Round(Soils(ii).gt, 2)
                str(2, ir) = cc
                str(3, ir) = ceu
                str(4, ir) = cphi
                str(5, ir) = Math.Round(DS.LayerLines(i).OCR, 3)
            Next
            ' Rock values begin at column 6. Mb and s are filled only for strength model 1. Layers
            ' that are not rock get blank cells so that every cell holds text.
            myRockRows = 6
            If UseRock Then
                ir = 0
                str(myRockRows, ir) = "Qu"
                str(myRockRows + 1, ir) = "GSI"
                str(myRockRows + 2, ir) = GREEK_Sigma & ".ci"
                str(myRockRows + 3, ir) = "mi"
                str(myRockRows + 4, ir) = "mb"
                str(myRockRows + 5, ir) = "s"
                ir = 1
                str(myRockRows, ir) = "(" & DS.ProjectInfo.UnitS & ")"
                str(myRockRows + 1, ir) = "-"
                str(myRockRows + 2, ir) = "(" & DS.ProjectInfo.UnitS & ")"
                str(myRockRows + 3, ir) = "-"
                str(myRockRows + 4, ir) = "-"
                str(myRockRows + 5, ir) = "-"
                For i = 0 To DS.LayerLines.Count - 1
                    ir = i + 2
                    n = DS.LayerLines(i).ReturnMyIndex(DS.LayerLines(i), MyN)
                    ii = n
                    If Soils(ii).SoilType = 5 Then
                        str(myRockRows, ir) = Soils(ii).RockQu
                        str(myRockRows + 1, ir) = Soils(ii).GSI
                        str(myRockRows + 2, ir) = Soils(ii).sci
                        str(myRockRows + 3, ir) = Soils(ii).mi

                        Select Case Soils(ii).RockStrengthModel
                            Case 1
                                str(myRockRows + 4, ir) = Soils(ii).m_HB
                                str(myRockRows + 5, ir) = Soils(ii).s_HB
                            Case Else
                                str(myRockRows + 4, ir) = " "
                                str(myRockRows + 5, ir) = " "
                        End Select
                    Else
                        str(myRockRows, ir) = " "
                        str(myRockRows + 1, ir) = " "
                        str(myRockRows + 2, ir) = " "
                        str(myRockRows + 3, ir) = " "
                        str(myRockRows + 4, ir) = " "
                        str(myRockRows + 5, ir) = " "
                    End If
                Next i
                ' After the six rock columns, the next group begins at column 12. Without rock, it
                ' begins at 6.
                myRockRows = 12
            End If
            ' myDeSp keeps the first column of the current group, because myRockRows is reset to
            ' it on each pass through the layers.
            myDeSp = myRockRows
            If DS.UseSprings Then
                ir = 0
                str(myRockRows, ir) = "ɸCV"
                str(myRockRows + 1, ir) = "ɸPK"
                str(myRockRows + 2, ir) = "Elastic param."
                ir = 1
                str(myRockRows, ir) = "(deg)"
                str(myRockRows + 1, ir) = "(deg)"
                str(myRockRows + 2, ir) = "E= " & DS.ProjectInfo.UnitS & ", Kvc= " & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & "3"
                For i = 0 To DS.LayerLines.Count - 1
                    myRockRows = myDeSp
                    ir = i + 2
                    n = DS.LayerLines(i).ReturnMyIndex(DS.LayerLines(i), MyN)
                    ii = n
                    If Soils(ii).SoilType = 1 Then 'soft soil
                        str(myRockRows, ir) = Math.Round(Soils(ii).FRcv, 1)
                        str(myRockRows + 1, ir) = Math.Round(Soils(ii).FRpeak, 1)
                    Else
                        str(myRockRows, ir) = "-"
                        str(myRockRows + 1, ir) = "-"
                    End If
                    Ctxt = " "

                    ' The elastic text depends on the soil model: 0 gives E and rEur, 1 adds e, 2
                    ' gives kvc and rkur, and 3 gives Eu. Any other model leaves a blank.
                    Select Case Soils(ii).Model
                        Case 0
                            Ctxt = "E= " & Math.Round(Soils(ii).E, 0) & ", rEur= " & Math.Round(Soils(ii).rEur, 1)
                        Case 1
                            Ctxt = "E= " & Math.Round(Soils(ii).E, 0) & ", rEur=" & Math.Round(Soils(ii).rEur, 1) & " e= " & Math.Round(Soils(ii).m, 3)
                        Case 2
                            Ctxt = "kvc= " & Math.Round(Soils(ii).f, 0) & ", rkur= " & Math.Round(Soils(ii).rKur, 1)
                        Case 3
                            Ctxt = "Eu= " & Math.Round(Soils(ii).Eu, 0) & " " & DS.ProjectInfo.UnitS
                    End Select

                    str(myRockRows + 2, ir) = Ctxt
                Next
                ' The groups that follow start after the three springs columns.
                Plaxis = myDeSp + 3
                myRockRows = myDeSp + 3
                myDeSp = myRockRows
            End If
            If DS.UseFE Then
                ir = 0
                str(myRockRows, ir) = "Elastic param."
                ir = 1
                str(myRockRows, ir) = "E= " & DS.ProjectInfo.UnitS
                For i = 0 To DS.LayerLines.Count - 1
                    myRockRows = myDeSp
                    ir = i + 2
                    n = DS.LayerLines(i).ReturnMyIndex(DS.LayerLines(i), MyN)
                    ii = n
                    Ctxt = " "

                    ' In the FE column, models 0, 2 and 4 show only E. Model 1 gives its full set
                    ' of values and model 3 gives Eu.
                    Select Case Soils(ii).Model
                        Case 0, 4, 2
                            Ctxt = "E= " & Math.Round(Soils(ii).E, 0)
                        Case 1
                            Ctxt = "E= " & Math.Round(Soils(ii).E, 0) & ", rEur=" & Math.Round(Soils(ii).rEur, 1) & " e= " & Math.Round(Soils(ii).m, 3)
                        Case 3
                            Ctxt = "Eu= " & Math.Round(Soils(ii).Eu, 0) & " " & DS.ProjectInfo.UnitS
                    End Select

                    str(myRockRows, ir) = Ctxt
                Next
                ' The FE block moves the start column past its column for the nails group.
                Plaxis = myDeSp + 1
                myRockRows = myDeSp + 1
                myDeSp = myRockRows
            End If
            ' Using the earlier example, the nail columns are 16 to 18: they come after rock at 6
            ' to 11, springs at 12 to 14 and FE at 15.
            If UseNails Then
                ir = 0
                str(myRockRows, ir) = "Pl"
                str(myRockRows + 1, ir) = "kS.Nails"
                str(myRockRows + 2, ir) = "qS.Nails"

                ir = 1
                str(myRockRows, ir) = "(" & DS.ProjectInfo.UnitE & ")"
                str(myRockRows + 1, ir) = "(" & DS.ProjectInfo.UnitS & ")"
                str(myRockRows + 2, ir) = "(" & DS.ProjectInfo.UnitQ & ")"
                For i = 0 To DS.LayerLines.Count - 1
                    myRockRows = myDeSp
                    ir = i + 2
                    n = DS.LayerLines(i).ReturnMyIndex(DS.LayerLines(i), MyN)
                    ii = n
                    str(myRockRows, ir) = Math.Round(Soils(ii).PL, 1)
                    str(myRockRows + 1, ir) = Math.Round(Soils(ii).Ks_Nails, 1)
                    str(myRockRows + 2, ir) = Math.Round(Soils(ii).BondNails, DS.ProjectInfo.RoundF)
                Next
            End If
            ' The grid, the row brushes, both fonts and the custom table position are passed to
            ' DrawTableGR. The 6-point font is used as its second font.
            DrawTableGR(g, True, 0, 0, 1, MyXo, MyZo, str, False, "Soil properties", MyFont.SizeInPoints, 300, MyFont, MyFont2, True, myBr, MyFcolor, DS.CustomSoilLineTablePosition)
            ' The font and brushes are disposed only after DrawTableGR has returned, because it
            ' draws with them.
            MyFont2.Dispose()
            For Each b As Brush In myBr
                b.Dispose()
            Next


        End Sub
        ''' <summary>
        ''' Writes the soil change text of each layer next to the left edge of the project at the
        ''' elevation where the layer starts. Layers with empty text are skipped.
        ''' </summary>
        Public Sub DrawSoilChanges(ByRef g As Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, MyXo As Integer, MyZo As Integer, ByRef MyI As ProjectInformation, ByRef MyG As GraphSetting, ByRef MyFont As Font, ByRef MyFcolor As Color, ByRef Soils As List(Of Soil))
            Dim i As Integer
            If DS.LayerLines.Count = 0 Then Exit Sub
            Dim myBr As New SolidBrush(Color.Black)
            Dim myBr1 As New SolidBrush(Color.Black)
            Dim str As String
            Dim ZPos As Integer
            ' Converts the project's left edge from model units to pixels, relative to the graph's
            ' Xmin and the origin MyXo.
            Dim XposOut As Integer = MyXo + (DS.ProjectInfo.Left - MyG.Xmin) * MyG.ScaleX
            Try
                For i = 0 To DS.LayerLines.Count - 1
                    str = RETURN_SoilChangeString(DS.Soil_Changes, DS.LayerLines(i).Index, MyN, MyI.UnitSystem, Soils, i, DS.LayerLines, DS.ProjectInfo)
                    If str <> "" Then
                        ' Elevation grows upwards while pixel Z grows downwards, so the offset is
                        ' taken from Ymax. Example: Ymax 10, layer top 4 and ScaleY 20 give 120
                        ' pixels below MyZo, and the text is drawn 2 pixels lower.
                        ZPos = MyZo + MyG.ScaleY * (MyG.Ymax - DS.LayerLines(i).PT(0).Y)
                        g.DrawString(str, MyFont, myBr1, XposOut, ZPos + 2)
                    End If

                Next i
            Catch ex As Exception
            End Try
            ' Any exception stops the remaining labels. The brushes are disposed after the Try in
            ' either case.
            myBr.Dispose()
            myBr1.Dispose()
        End Sub

        ''' <summary>
        ''' add the points to the arrays to account for the start/end pts of the 2nd wall.
        ''' </summary>
        ''' <param name="DS"></param>
        Public Sub AddPointsFor2ndWall(ByRef DS As DesignSection)

            ' The wall position is the X of the last point of SurfaceR in section 0 of stage index
            ' 1.
            Dim X2ndWall As Double
            Dim i, n As Integer
            Const StageIndex As Integer = 1


            X2ndWall = DS.Staging(StageIndex).S(0).SurfaceR(DS.Staging(StageIndex).S(0).SurfaceR.GetUpperBound(0)).X
            ' Layer lines are extended only in custom line mode. The water surfaces below are
            ' always checked.
            If Not DS.UseCustomLineMode Then GoTo there1
            If DS.LayerLines Is Nothing Then GoTo there1
            ''layers

            For i = 0 To DS.LayerLines.Count - 1
                If DS.LayerLines(i).PT IsNot Nothing Then
                    n = DS.LayerLines(i).PT.GetUpperBound(0)
                    ' A line that ends before the wall gets one more point at the wall, at the
                    ' same elevation as its last point. Example: a line ending at (20, -3) with
                    ' the wall at 25 gains (25, -3). Lines that already reach the wall are not
                    ' changed.
                    If DS.LayerLines(i).PT(n).X < X2ndWall Then
                        ReDim Preserve DS.LayerLines(i).PT(n + 1)
                        DS.LayerLines(i).PT(n + 1).X = X2ndWall
                        DS.LayerLines(i).PT(n + 1).Y = DS.LayerLines(i).PT(n).Y
                    End If
                End If
            Next
there1:
            ' The loop runs from 0 through GetNumberOfStages inclusive and works only on custom
            ' water surfaces that exist.
            For i = 0 To DS.GetNumberOfStages()
                If DS.Staging(0).S(i).Water.UseCustomSurface Then
                    If DS.Staging(0).S(i).Water.CustomSurface IsNot Nothing Then
                        n = DS.Staging(0).S(i).Water.CustomSurface.PT.GetUpperBound(0)
                        If DS.Staging(0).S(i).Water.CustomSurface.PT(n).X < X2ndWall Then
                            ReDim Preserve DS.Staging(0).S(i).Water.CustomSurface.PT(n + 1)
                            DS.Staging(0).S(i).Water.CustomSurface.PT(n + 1).X = X2ndWall
                            DS.Staging(0).S(i).Water.CustomSurface.PT(n + 1).Y = DS.Staging(0).S(i).Water.CustomSurface.PT(n).Y
                        End If
                    End If
                End If

            Next i

        End Sub
#End Region

#Region "Intersections of surface line with PTA"

        ''' <summary>
        ''' Appends to Pint each point where the segment PT1-PT2 crosses a segment of this line,
        ''' after any points Pint already holds. The result is True whenever Pint ends up non-empty,
        ''' including when it held points before the call and no new crossing was found.
        ''' </summary>
        Public Function PathLineIntersections(ByRef PT1 As Dpoint, ByRef PT2 As Dpoint, ByRef Pint() As Dpoint, OptRemoveDuplicates As Boolean) As Boolean
            PathLineIntersections = False
            Dim i, n As Integer
            Dim Xint, Yint As Double
            n = -1
            ' n carries on from the points already in Pint, so new points are appended after them.
            If Pint IsNot Nothing Then n = Pint.GetUpperBound(0)

            For i = 0 To PT.GetUpperBound(0) - 1
                If LineSegmentsIntesect(PT(i), PT(i + 1), PT1, PT2, Xint, Yint) Then
                    n += 1
                    ReDim Preserve Pint(n)
                    Pint(n).X = Xint
                    Pint(n).Y = Yint
                End If
            Next
            ' Duplicates are removed only when Pint holds at least three points, counting the ones
            ' that were there before.
            If n > 1 Then
                If OptRemoveDuplicates Then Array_removeDuplicates(Pint)
            End If

            If n >= 0 Then
                Return True
            End If
        End Function

#End Region

#Region "Layering"

#End Region
#Region "Boring"
        ''' <summary>
        ''' Restores borings when custom layers are turned off. The boring at BoringIndex is rebuilt
        ''' from the first layer line, or started fresh when there are no layer lines. The function
        ''' assigns no value, so it returns Nothing.
        ''' </summary>
        Public Function CheckBoringWhenCustomLayerIsDeselected(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef Soils As List(Of Soil)) As Object
            'layers wont be deleted
            Dim i As Integer
            Dim bREbuild As Boolean = True
            ' Each statement that fails is skipped, and execution continues with the next one.
            On Error Resume Next
            'resetta anche boring di default 
            If P3.Borings(DS.BoringIndex) Is Nothing OrElse P3.Borings(DS.BoringIndex).MyLayers.Count = 0 Then bREbuild = True


            ' bREbuild starts True, so the default boring is always reset here, as the note above
            ' says.
            If bREbuild Then
                i = DS.BoringIndex
                ' A missing boring at the section's index is created before it is reset.
                If P3.Borings(DS.BoringIndex) Is Nothing Then P3.Borings(DS.BoringIndex) = New Boring(False, False)
                If DS.LayerLines IsNot Nothing Then
                    ResetBoringFromLine(P3.Borings(i), DS.LayerLines(0), Soils)
                Else
                    P3.Borings(i).SetNewBoring()
                    ' A fresh boring takes the boring's Z as the elevation of layer 1.
                    P3.Borings(i).MyLayers(1).EL = P3.Borings(i).Z
                End If
            End If

            If DS.LayerLines IsNot Nothing Then
                ' Every other boring from index 1 upwards that has no layers is rebuilt from the
                ' first layer line. Borings that already have layers keep them.
                For i = 1 To P3.Borings.Count - 1
                    If P3.Borings(i).MyLayers.Count = 0 Then
                        If DS.LayerLines IsNot Nothing Then
                            ResetBoringFromLine(P3.Borings(i), DS.LayerLines(0), Soils)
                        Else
                            P3.Borings(i).SetNewBoring()
                            P3.Borings(i).MyLayers(1).EL = P3.Borings(i).Z
                        End If
                    End If
                Next
            End If

        End Function
#End Region
#Region "Cliper functions"

#End Region
#Region "Special points"

#End Region
    End Class
End Module
End Namespace
