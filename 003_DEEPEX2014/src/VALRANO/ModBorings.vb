' Builds one-dimensional soil columns at a horizontal position X by cutting a vertical through a
' section's layer polylines, and also writes, reads and picks the points of a SurfaceLine. Y_Line
' finds where the vertical crosses one line. InsertMultizone splits those crossings into
' top/bottom pairs handled by InsertZone and a trailing crossing handled by SetZoneBelowEL. All
' three edit parallel arrays of elevation, layer index and OCR, kept ordered from the top down.
' The boring builders and the two property lookups each seed the column from a top elevation and
' then apply the lines in list order, so where zones overlap a later line overrides earlier ones.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_NewDrawingFunctions


Namespace DEEPEX2014
    Partial Module ModBorings

        Partial Public Class SurfaceLine


            ''' <summary>
            ''' Builds Btemp as a soil column at X. Boundaries come from the section's layer lines,
            ''' soils come from ReturnMyIndex for MyN, and the top is lifted to the general surface.
            ''' MyLayers(0) stays an empty SoilLayer, so MyLayers(k) describes the soil from EL(k-1)
            ''' downward. Btemp is created when Nothing, and because it is ByRef the caller receives
            ''' that new object.
            ''' </summary>
            Public Sub GenerateEquivalentBoringAtX(ByRef MyN As Integer, ByRef X As Double, ByRef DS As DesignSection, ByRef Btemp As Boring, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)
                Dim j1, j2, MyIndex1, MyIndex2 As Integer
                Dim nn As Integer = DS.LayerLines.Count - 1
                Dim IndexLine1 As Integer = -1
                Dim i As Integer
                Dim EL(0), Zinter(), OCR1(0) As Double
                Dim LI(0) As Integer
                Dim j As Integer
                Dim Zt, ZTemp, YsoilTemp As Double
                Dim CheckLine As Boolean

                If Btemp Is Nothing Then
                    Btemp = New Boring(True, False)
                End If

                'first layer is surface
                EL(0) = DS.LayerLines(0).Y_Surface(X)
                ' LayerLines(0) acts as the surface: its height at X and its soil index seed the
                ' one-entry column that later lines split.
                LI(0) = DS.LayerLines(0).ReturnMyIndex(DS.LayerLines(0), MyN)
                ' An OCR below 1 (a line's unset 0) is raised to 1 for every layer, so Ko = KoNC * OCR ^ nOCR
                ' below is never 0.
                OCR1(0) = Math.Max(DS.LayerLines(0).OCR, 1.0)
                IndexLine1 = 0
                'cycle all geologic layers until find appropriate value
                For j = 1 To nn
                    ' Lines are applied in list order and each zone overwrites the indexes it
                    ' covers, so the last overlapping line wins; Zinter is only meaningful when
                    ' Y_Line returns True.
                    CheckLine = Y_Line(DS.LayerLines(j), X, Zinter)
                    If CheckLine = True Then
                        MyIndex1 = DS.LayerLines(j).ReturnMyIndex(DS.LayerLines(j), MyN)
                        InsertMultizone(EL, LI, Zinter, MyIndex1, OCR1, Math.Max(DS.LayerLines(j).OCR, 1.0))
                    End If
                Next j
                ' nn is reused as the last boundary index, for example EL = {10, 6, 2} gives nn =
                ' 2 and soil layers 1 to 3.
                nn = EL.GetUpperBound(0)
                j1 = nn + 1
                'ELEVATION AND INDEXES ARE DONE
                'WORK ON LAYERS
                Btemp.MyLayers.Clear()
                Btemp.MyLayers.Add(New SoilLayer)
                ' Math.Max only raises the top boundary and never lowers it, so a column whose
                ' surface line lies below the general surface is extended upward with its first
                ' soil.
                ZTemp = Y_SurfaceGeneral(MyN, X, DS, P3)
                EL(0) = Math.Max(EL(0), ZTemp)

                ' Layer j copies boundary j-1: EL is the top of that soil and LayerIndx indexes
                ' MySoils, so every LI entry must be a valid index into MySoils.
                For j = 1 To nn + 1
                    j2 = j - 1
                    Btemp.MyLayers.Add(New SoilLayer)
                    Btemp.MyLayers(j).EL = EL(j2)
                    Btemp.MyLayers(j).LayerIndx = LI(j2 + 0)
                    Btemp.MyLayers(j).Ko = MySoils(LI(j2 + 0)).KoNC
                    Btemp.MyLayers(j).OCR = OCR1(j2 + 0)
                    Btemp.MyLayers(j).Ko = Ko_nOCR(MySoils(LI(j2 + 0)), Btemp.MyLayers(j).OCR)
                Next j
            End Sub

            ''' <summary>
            ''' Builds the column the same way as GenerateEquivalentBoringAtX, except that the top
            ''' is raised to the caller's ySurface instead of the general surface. Ko stays at the
            ''' soil's KoNC: the OCR is stored on each layer but not applied to Ko.
            ''' </summary>
            Public Sub GenerateEquivalentBoringAtX_SpecificEL(ByRef MyN As Integer, ByRef X As Double, ByRef DS As DesignSection, ByRef Btemp As Boring, ByRef MySoils As List(Of Soil), ByRef ySurface As Double)
                Dim j1, j2, MyIndex1, MyIndex2 As Integer
                Dim nn As Integer = DS.LayerLines.Count - 1
                Dim IndexLine1 As Integer = -1
                Dim i As Integer
                Dim EL(0), Zinter(), OCR1(0) As Double
                Dim LI(0) As Integer
                Dim j As Integer
                Dim Zt As Double
                Dim CheckLine As Boolean

                If Btemp Is Nothing Then Btemp = New Boring(True, False)

                'first layer is surface
                EL(0) = DS.LayerLines(0).Y_Surface(X)
                LI(0) = DS.LayerLines(0).ReturnMyIndex(DS.LayerLines(0), MyN)
                OCR1(0) = Math.Max(DS.LayerLines(0).OCR, 1.0)
                IndexLine1 = 0
                'cycle all geologic layers until find appropriate value
                For j = 1 To nn
                    CheckLine = Y_Line(DS.LayerLines(j), X, Zinter)
                    If CheckLine = True Then
                        MyIndex1 = DS.LayerLines(j).ReturnMyIndex(DS.LayerLines(j), MyN)
                        InsertMultizone(EL, LI, Zinter, MyIndex1, OCR1, DS.LayerLines(j).OCR)
                    End If
                Next j
                nn = EL.GetUpperBound(0)
                j1 = nn + 1
                'ELEVATION AND INDEXES ARE DONE
                'WORK ON LAYERS
                Btemp.MyLayers.Clear()
                Btemp.MyLayers.Add(New SoilLayer)
                Zt = ySurface
                ' Only raises the top: with EL(0) = 12 and ySurface = 10 the top stays at 12.
                EL(0) = Math.Max(EL(0), Zt)

                For j = 1 To nn + 1
                    j2 = j - 1
                    Btemp.MyLayers.Add(New SoilLayer)
                    Btemp.MyLayers(j).EL = EL(j2)
                    Btemp.MyLayers(j).LayerIndx = LI(j2 + 0)
                    Btemp.MyLayers(j).Ko = MySoils(LI(j2 + 0)).KoNC
                    Btemp.MyLayers(j).OCR = OCR1(j2 + 0)
                Next j
            End Sub

            ''' <summary>
            ''' Runs the same crossing logic, but records which layer line owns each zone instead of
            ''' which soil: 0 for the surface line and j for DS.LayerLines(j). Only LIndex is
            ''' returned; elevations are built in a local array and discarded, and OCR is passed as
            ''' 1.0 and not used further.
            ''' </summary>
            Public Sub GenerateEquivalentBoringLayerLineIndexesAtX(ByRef MyN As Integer, ByRef X As Double, ByRef DS As DesignSection, ByRef MySoils As List(Of Soil), ByRef LIndex() As Integer)
                Dim j1, j2, MyIndex1, MyIndex2 As Integer
                Dim nn As Integer = DS.LayerLines.Count - 1
                Dim IndexLine1 As Integer = -1
                Dim i As Integer
                Dim EL(0), Zinter(), OCR1(0) As Double
                ' ReDim without Preserve discards whatever the caller passed in LIndex.
                ReDim LIndex(0)
                Dim j As Integer
                Dim CheckLine As Boolean

                'first layer is surface
                EL(0) = DS.LayerLines(0).Y_Surface(X)
                LIndex(0) = 0
                IndexLine1 = 0
                'cycle all geologic layers until find appropriate value
                For j = 1 To nn
                    CheckLine = Y_Line(DS.LayerLines(j), X, Zinter)
                    If CheckLine = True Then
                        MyIndex1 = j
                        InsertMultizone(EL, LIndex, Zinter, MyIndex1, OCR1, 1.0)
                    End If
                Next j
                j = j

            End Sub

            ''' <summary>
            ''' Returns True when the vertical at X crosses at least one segment of S.PT, and fills
            ''' Zinter with the crossing heights. Each segment covers the half-open range [Xmin,
            ''' xmax), so a vertex passed while the polyline keeps moving in the same x direction is
            ''' counted once. A vertical at the line's largest X does not count for the segment
            ''' ending there. With PT Nothing or a single point it returns False and leaves Zinter
            ''' untouched.
            ''' </summary>
            Public Function Y_Line(ByRef S As SurfaceLine, ByRef X As Double, ByRef Zinter() As Double) As Boolean
                Y_Line = False
                Dim IntersectionIndex As Integer = -1
                'find intersection between the line and vertical
                Dim j, nn As Integer
                If S.PT Is Nothing Then Exit Function
                nn = S.PT.GetUpperBound(0)
                For j = 0 To nn - 1
                    Dim CheckX As Boolean = False
                    Dim Xmin, xmax As Double
                    Xmin = Math.Min(S.PT(j).X, S.PT(j + 1).X)
                    xmax = Math.Max(S.PT(j).X, S.PT(j + 1).X)
                    If Xmin <= X And X < xmax Then
                        'check on Y
                        IntersectionIndex += 1
                        ' IntersectionIndex restarts at -1 on each call, so the first ReDim
                        ' Preserve cuts Zinter to one slot and results from a previous line are
                        ' overwritten, not appended.
                        ReDim Preserve Zinter(IntersectionIndex)
                        Dim Zt As Double = Find_VALinBetweenX(X, S.PT(j), S.PT(j + 1))
                        Zinter(IntersectionIndex) = Zt
                        Y_Line = True
                    End If
                Next j
                If Y_Line = True Then
                    ' The crossings are put in order before InsertMultizone pairs them: it takes
                    ' Zint(0), Zint(2), ... as zone tops and each following value as that zone's
                    ' bottom.
                    Array_Sort(Zinter, True)
                End If
            End Function

            ''' <summary>
            ''' Turns one line's ordered crossings into zones of soil IndexNew1. A single crossing
            ''' means the line only bounds soil below it, so SetZoneBelowEL handles it. Otherwise
            ''' crossings are paired (0,1), (2,3) and so on as closed zones. An odd count leaves the
            ''' last crossing unpaired, and the new soil then also fills everything below it. For
            ''' example, crossings 8, 6 and 3 give a lens from 8 to 6 and the new soil from 3 down.
            ''' </summary>
            Public Sub InsertMultizone(ByRef EL() As Double, ByRef LI() As Integer, ByRef Zint() As Double, ByRef IndexNew1 As Integer, ByRef OCR1() As Double, ByRef OCRVal As Double)
                Dim mx2 As Integer = Zint.GetUpperBound(0)
                If mx2 = 0 Then
                    SetZoneBelowEL(EL, LI, Zint(0), IndexNew1, OCRVal, OCR1)
                Else
                    Dim N2 As Integer = CInt(mx2 / 2)
                    Dim j2 As Integer
                    For j2 = 0 To mx2 - 1 Step 2
                        InsertZone(EL, LI, Zint(j2), Zint(j2 + 1), IndexNew1, OCR1, OCRVal)
                    Next j2
                    ' mx2 is an upper bound, so an even mx2 means an odd number of crossings.
                    If IsEven(mx2) = True Then
                        SetZoneBelowEL(EL, LI, Zint(mx2), IndexNew1, OCRVal, OCR1)
                    End If
                End If
            End Sub

            ''' <summary>
            ''' Inserts a zone of soil IndexN1 from ZTOP down to ZBOT into the parallel arrays,
            ''' which are ordered by falling elevation; each EL entry is the top of the soil in LI
            ''' at the same position. ZTOP gets an entry with IndexN1. ZBOT first gets -1 and is
            ''' then set to the soil that must resume below the zone. Existing boundaries between
            ''' the two are turned into IndexN1.
            ''' </summary>
            Public Sub InsertZone(ByRef EL() As Double, ByRef LI() As Integer, ByRef ZTOP As Double, ByRef ZBOT As Double, ByRef IndexN1 As Integer, ByRef OCR() As Double, ByRef OCRval As Double)
                'search first index of existing LI with value 
                Dim index0 As Integer = LI(0)
                Dim mx1 As Integer = EL.GetUpperBound(0)
                Dim i As Integer
                Dim index11 As Integer = -1
                Dim index12 As Integer

                ' ZTOP is placed in one of three ways. At or above the current top it becomes the
                ' first entry. At or below the last boundary it is appended. Otherwise it goes
                ' right after the last entry that is at least as high, so an equal elevation lands
                ' after the existing one.
                If ZTOP >= EL(0) Then
                    index11 = 0
                    Array_InsertPoint(EL, ZTOP, 0)
                    Array_InsertPoint(LI, IndexN1, 0)
                    Array_InsertPoint(OCR, OCRval, 0)
                ElseIf ZTOP <= EL(mx1) Then
                    'must reset
                    mx1 = mx1 + 1
                    ReDim Preserve EL(0 To mx1)
                    ReDim Preserve LI(0 To mx1)
                    ReDim Preserve OCR(0 To mx1)
                    EL(mx1) = ZTOP
                    LI(mx1) = IndexN1
                    OCR(mx1) = OCRval
                    index11 = mx1
                Else
                    For i = 0 To mx1 - 1
                        If EL(i) >= ZTOP And EL(i + 1) < ZTOP Then
                            Array_InsertPoint(EL, ZTOP, i + 1)
                            Array_InsertPoint(LI, IndexN1, i + 1)
                            Array_InsertPoint(OCR, OCRval, i + 1)
                            index11 = i + 1
                            Exit For
                        End If
                    Next i
                End If
                ' mx1 is refreshed because inserting ZTOP grew the arrays; ZBOT is then placed by
                ' the same three cases.
                mx1 = EL.GetUpperBound(0)
                If ZBOT >= EL(0) Then
                    Array_InsertPoint(EL, ZBOT, 0)
                    Array_InsertPoint(LI, -1, 0)
                    Array_InsertPoint(OCR, OCRval, 0)
                    index12 = 0
                ElseIf ZBOT <= EL(mx1) Then
                    'must reset
                    mx1 = mx1 + 1
                    ReDim Preserve EL(0 To mx1)
                    ReDim Preserve LI(0 To mx1)
                    ReDim Preserve OCR(0 To mx1)
                    EL(mx1) = ZBOT
                    LI(mx1) = -1
                    OCR(mx1) = OCRval
                    index12 = mx1
                Else
                    For i = 0 To mx1 - 1
                        If EL(i) >= ZBOT And EL(i + 1) < ZBOT Then
                            Array_InsertPoint(EL, ZBOT, i + 1)
                            Array_InsertPoint(LI, -1, i + 1)
                            Array_InsertPoint(OCR, OCRval, i + 1)
                            index12 = i + 1
                            Exit For
                        End If
                    Next i
                End If
                ' This picks the soil below ZBOT. With EL = {10, 5}, LI = {A, B} and zone C from 8
                ' to 6, ZTOP goes to position 1 and ZBOT to position 2; they are adjacent, so
                ' LI(2) takes LI(0) = A, giving {A, C, A, B}. With the zone from 8 to 3, ZBOT is
                ' appended at 3 and is not adjacent, so LI(3) takes B, the soil above it. The loop
                ' below then turns LI(2) into C, giving {A, C, C, B}.
                If index12 - 1 = index11 Then
                    LI(index12) = index0
                    ' When the zone begins at the top (index11 = 0), the soil above it was index0,
                    ' captured before ZTOP was inserted.
                    If index11 > 0 Then
                        LI(index12) = LI(index11 - 1)
                    End If
                Else
                    LI(index12) = LI(index12 - 1)
                End If
                ' Every boundary strictly between ZTOP and ZBOT now lies inside the zone, so it
                ' takes IndexN1; the loop is empty when the two are adjacent.
                For i = index11 + 1 To index12 - 1
                    LI(i) = IndexN1
                Next i
            End Sub

            ''' <summary>
            ''' Makes soil IndexN1 fill everything from Zbot downward, dropping all boundaries below
            ''' Zbot. At or above the top it replaces the whole column with one entry. Below the
            ''' last boundary it appends, and equal to the last boundary it overwrites that entry.
            ''' Otherwise it searches up from the bottom for the entry at or below Zbot whose upper
            ''' neighbour is higher, cuts the arrays there and rewrites that entry. For example, EL
            ''' = {10, 6, 2} with Zbot = 4 becomes {10, 6, 4}, and the soil that started at 2 is
            ''' lost.
            ''' </summary>
            Public Sub SetZoneBelowEL(ByRef EL() As Double, ByRef LI() As Integer, ByRef Zbot As Double, ByVal IndexN1 As Integer, ByVal OCRval As Double, ByRef OCR1() As Double)
                Dim mx1 As Integer = EL.GetUpperBound(0)
                Dim i As Integer

                If Zbot >= EL(0) Then
                    ' ReDim without Preserve drops every earlier entry, including the old top, so
                    ' the column now starts at Zbot.
                    ReDim EL(0)
                    ReDim LI(0)
                    ReDim OCR1(0)
                    EL(0) = Zbot
                    LI(0) = IndexN1
                    OCR1(0) = OCRval
                ElseIf Zbot < EL(mx1) Then
                    'must reset
                    mx1 = mx1 + 1
                    ReDim Preserve EL(0 To mx1)
                    ReDim Preserve LI(0 To mx1)
                    ReDim Preserve OCR1(0 To mx1)
                    EL(mx1) = Zbot
                    LI(mx1) = IndexN1
                    OCR1(mx1) = OCRval
                ElseIf Zbot = EL(mx1) Then
                    EL(mx1) = Zbot
                    LI(mx1) = IndexN1
                    OCR1(mx1) = OCRval
                Else
                    For i = mx1 To 1 Step -1
                        If EL(i) <= Zbot And EL(i - 1) > Zbot Then
                            'must redime
                            ReDim Preserve EL(0 To i)
                            ReDim Preserve LI(0 To i)
                            ReDim Preserve OCR1(0 To i)
                            EL(i) = Zbot
                            LI(i) = IndexN1
                            OCR1(i) = OCRval
                            Exit For
                        End If
                    Next i
                End If
            End Sub

            ''' <summary>
            ''' Returns SL's Property1(MyN) at point (X, Z). It builds a column at X the way the
            ''' boring builders do, but starts from TopLine's height with index -1, so LI holds
            ''' positions in SL and -1 marks the region that takes TopVal. Each boundary carries the
            ''' value of the line owning the zone below it, and Find_VALatX looks up Z against these
            ''' pairs. At or above the top, or when the lookup fails, TopVal is returned.
            ''' </summary>
            Public Function ReturnPropertyAtXZ(ByRef MyN As Integer, ByRef X As Double, ByRef Z As Double, ByRef TopLine As SurfaceLine, ByRef TopVal As Double, ByRef SL() As SurfaceLine, ByRef PropNo As Integer) As Double
                Dim i, i1, i2 As Integer
                Dim EL(0), Zinter(), Prop(), OCR1(0) As Double
                Dim LI(0) As Integer
                Dim j As Integer
                Dim CheckLine As Boolean
                Dim IndexLine1 As Integer = -1
                Dim i11, nn As Integer

                nn = SL.GetUpperBound(0)

                'first layer is surface
                EL(0) = TopLine.Y_Surface(X)
                LI(0) = -1
                IndexLine1 = 0

                'cycle all geologic layers until find appropriate value
                For j = 0 To nn
                    CheckLine = Y_Line(SL(j), X, Zinter)
                    If CheckLine = True Then
                        i11 = j
                        InsertMultizone(EL, LI, Zinter, i11, OCR1, 1.0)
                    End If
                Next j
                i11 = EL.GetUpperBound(0)
                ReDim Prop(0 To i11)
                For j = 0 To i11
                    ' -1 marks the top region, and it also reappears below a zone that starts at
                    ' the top, because InsertZone then resumes index0 = -1.
                    If LI(j) < 0 Then
                        Prop(j) = TopVal
                    Else

                        Prop(j) = SL(LI(j)).Property1(MyN)

                    End If
                Next j

                If Z >= EL(0) Then
                    ReturnPropertyAtXZ = TopVal
                Else
                    ' Both arrays are reversed together so they stay aligned, now running from the
                    ' lowest boundary upward.
                    Array.Reverse(Prop)
                    Array.Reverse(EL)
                    CheckLine = Find_VALatX(EL, Prop, Z, ReturnPropertyAtXZ, 0)
                    If CheckLine = False Then ReturnPropertyAtXZ = TopVal
                End If

            End Function

            ''' <summary>
            ''' Performs the same lookup as ReturnPropertyAtXZ, but the top comes from Water_EL for
            ''' MyN at stage 0, and the value at and above it is 0.0. Below the lowest boundary,
            ''' where the lookup fails, the value keeps growing linearly with depth from the deepest
            ''' boundary's value.
            ''' </summary>
            Public Function ReturnWaterUAtXZ(ByRef MyN As Integer, ByRef X As Double, ByRef Z As Double, ByRef DS As DesignSection, ByRef SL As List(Of SurfaceLine), ByRef PropNo As Integer) As Double
                Dim TopVal As Double = 0.0
                Dim i, i1, i2 As Integer
                Dim EL(0), Zinter(), Prop(), OCR1(0) As Double
                Dim LI(0) As Integer
                Dim j As Integer
                Dim CheckLine As Boolean
                Dim IndexLine1 As Integer = -1
                Dim i11, nn As Integer

                nn = SL.Count - 1

                'first layer is surface
                EL(0) = Water_EL(MyN, X, DS, 0, DS.Staging(0).S(MyN))
                LI(0) = -1
                IndexLine1 = 0

                'cycle all geologic layers until find appropriate value
                For j = 0 To nn
                    CheckLine = Y_Line(SL(j), X, Zinter)
                    If CheckLine = True Then
                        i11 = j
                        InsertMultizone(EL, LI, Zinter, i11, OCR1, 1.0)
                    End If
                Next j
                i11 = EL.GetUpperBound(0)
                ReDim Prop(0 To i11)
                For j = 0 To i11
                    If LI(j) < 0 Then
                        Prop(j) = TopVal
                    Else

                        Prop(j) = SL(LI(j)).Property1(MyN)

                    End If
                Next j

                If Z >= EL(0) Then
                    ReturnWaterUAtXZ = TopVal
                Else
                    Array.Reverse(Prop)
                    Array.Reverse(EL)
                    CheckLine = Find_VALatX(EL, Prop, Z, ReturnWaterUAtXZ, 0)
                    If CheckLine = False And Z < EL(0) Then
                        ' After the reversal, EL(0) and Prop(0) are the deepest boundary and its
                        ' value: with Prop(0) = 50, EL(0) = 2, Z = -3 and Water.g * ConvG = 9.81,
                        ' the result is 50 + 5 * 9.81 = 99.05.
                        ReturnWaterUAtXZ = Prop(0) + (EL(0) - Z) * DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
                    End If
                End If
            End Function

            ''' <summary>
            ''' Writes the line as text, each row ending in vbCrLf. The rows are: the name with the
            ''' point upper bound; one X/Y row per point; Index; UseAllStages with the IndexST upper
            ''' bound, then one row per entry; GeneralType; OCR only when MyVER &gt;= 9.048;
            ''' ParametersUsed with two upper bounds; the names; and one
            ''' Property1/Property2/Property3 row per entry. An upper bound of -1 means no entries,
            ''' and FromString reads this layout back.
            ''' </summary>
            Public Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
                Dim i, i1, i2 As Integer
                Try
                    ' GetUpperBound throws when PT is Nothing, and the catch turns that into an
                    ' upper bound of -1.
                    i1 = PT.GetUpperBound(0)
                Catch ex As Exception
                    i1 = -1
                End Try
                ' Writing also changes the object: an empty MyName becomes a single space, and
                ' empty property names below become "Property i".
                If MyName = "" Then MyName = " "
                ' The result starts as Nothing, which & treats as an empty string.
                ToString = ToString & MyName & DIVS & i1 & vbCrLf
                If i1 >= 0 Then
                    For i = 0 To i1
                        ToString = ToString & PT(i).X & DIVS & PT(i).Y & vbCrLf
                    Next i
                End If
                ToString = ToString & Index & vbCrLf
                If IndexST Is Nothing Then
                    i1 = -1
                Else
                    i1 = IndexST.GetUpperBound(0)
                End If
                ToString = ToString & UseAllStages & DIVS & i1 & vbCrLf
                If i1 >= 0 Then
                    For i = 0 To i1
                        ToString = ToString & IndexST(i) & vbCrLf
                    Next i
                End If
                ToString = ToString & GeneralType & vbCrLf
                If MyVER >= 9.048 Then ToString = ToString & OCR & vbCrLf
                i1 = PropertyNames.GetUpperBound(0)
                If Property1 Is Nothing Then
                    i2 = -1
                Else
                    i2 = Property1.GetUpperBound(0)
                End If
                ToString = ToString & ParametersUsed & DIVS & i1 & DIVS & i2 & vbCrLf
                If i1 >= 0 Then
                    For i = 0 To i1
                        If PropertyNames(i) = "" Then PropertyNames(i) = "Property " & i
                        ToString = ToString & PropertyNames(i) & vbCrLf
                    Next i
                End If
                If i2 >= 0 Then
                    For i = 0 To i2
                        ' Property2 and Property3 are read with Property1's bound, so each must
                        ' have at least as many entries.
                        ToString = ToString & Property1(i) & DIVS & Property2(i) & DIVS & Property3(i) & vbCrLf
                    Next i
                End If
            End Function

            ''' <summary>
            ''' Parses one line from e, starting at position n, and leaves n just past the last
            ''' field read, so several lines can be read in turn from the same text. After each
            ''' field n skips the field plus one character for DIVS or two for vbCrLf, so DIVS must
            ''' be a single character. MyVER must match the text: at 8.17 or below only the name and
            ''' points are read and the rest is reset.
            ''' </summary>
            Public Sub FromString(ByRef e As String, ByRef DIVS As String, ByRef n As Integer, ByRef MyVER As Double)
                Dim idx As Integer
                Dim i, ii, iii, i1 As Integer
                Dim S As String
                ' A missing separator makes IndexOf return -1 and Substring throw, and CInt or
                ' CDbl throw on non-numeric text; either way the exception leaves with n partly
                ' advanced.
                idx = e.IndexOf(DIVS, n)
                S = e.Substring(n, idx - n)
                Me.MyName = S
                n = n + S.Length + 1
                idx = e.IndexOf(vbCrLf, n)
                S = e.Substring(n, idx - n)
                i = CInt(S)
                n = n + S.Length + 2
                ' Every parse gives the line a fresh DetectionPath, dropping any selection state
                ' it had.
                Me.DetectPath = New DetectionPath(0, 0, 0, 0)
                If i >= 0 Then
                    ReDim Me.PT(0 To i)
                    For ii = 0 To i
                        idx = e.IndexOf(DIVS, n)
                        S = e.Substring(n, idx - n)
                        ' CDbl uses the current culture, as does the & conversion in ToString, so
                        ' numbers round-trip only under matching number formats.
                        Me.PT(ii).X = CDbl(S)
                        n = n + S.Length + 1
                        idx = e.IndexOf(vbCrLf, n)
                        S = e.Substring(n, idx - n)
                        Me.PT(ii).Y = CDbl(S)
                        n = n + S.Length + 2
                    Next ii
                Else
                    Try
                        Me.PT = Nothing
                    Catch ex As Exception
                    End Try
                End If
                If MyVER > 8.17 Then
                    idx = e.IndexOf(vbCrLf, n)
                    S = e.Substring(n, idx - n)
                    Me.Index = CInt(S)
                    n = n + S.Length + 2
                    idx = e.IndexOf(DIVS, n)
                    S = e.Substring(n, idx - n)
                    Me.UseAllStages = CBool(S)
                    n = n + S.Length + 1
                    idx = e.IndexOf(vbCrLf, n)
                    S = e.Substring(n, idx - n)
                    i = CInt(S)
                    n = n + S.Length + 2
                    If i >= 0 Then
                        ReDim Me.IndexST(0 To i)
                        For ii = 0 To i
                            idx = e.IndexOf(vbCrLf, n)
                            S = e.Substring(n, idx - n)
                            Me.IndexST(ii) = CInt(S)
                            n = n + S.Length + 2
                        Next ii
                    Else
                        Me.IndexST = Nothing
                    End If
                    idx = e.IndexOf(vbCrLf, n)
                    S = e.Substring(n, idx - n)
                    Me.GeneralType = CInt(S)
                    n = n + S.Length + 2

                    If MyVER >= 9.048 Then
                        idx = e.IndexOf(vbCrLf, n)
                        S = e.Substring(n, idx - n)
                        Me.OCR = CDbl(S)
                        n = n + S.Length + 2
                    Else
                        Me.OCR = 1.0
                    End If
                    idx = e.IndexOf(DIVS, n)
                    S = e.Substring(n, idx - n)
                    Me.ParametersUsed = CInt(S)
                    n = n + S.Length + 1
                    idx = e.IndexOf(DIVS, n)
                    S = e.Substring(n, idx - n)
                    i = CInt(S)
                    n = n + S.Length + 1
                    idx = e.IndexOf(vbCrLf, n)
                    S = e.Substring(n, idx - n)
                    i1 = CInt(S)
                    n = n + S.Length + 2
                    If i >= 0 Then
                        For ii = 0 To i
                            idx = e.IndexOf(vbCrLf, n)
                            S = e.Substring(n, idx - n)
                            ' PropertyNames is filled in place without resizing, so it must
                            ' already have at least i + 1 slots.
                            Me.PropertyNames(ii) = S
                            n = n + S.Length + 2
                        Next ii
                    End If
                    If i1 >= 0 Then
                        ReDim Me.Property1(0 To i1)
                        ReDim Me.Property2(0 To i1)
                        ReDim Me.Property3(0 To i1)
                        For ii = 0 To i1
                            idx = e.IndexOf(DIVS, n)
                            S = e.Substring(n, idx - n)
                            Me.Property1(ii) = CDbl(S)
                            n = n + S.Length + 1
                            idx = e.IndexOf(DIVS, n)
                            S = e.Substring(n, idx - n)
                            Me.Property2(ii) = CDbl(S)
                            n = n + S.Length + 1
                            idx = e.IndexOf(vbCrLf, n)
                            S = e.Substring(n, idx - n)
                            Me.Property3(ii) = CDbl(S)
                            n = n + S.Length + 2
                        Next ii
                    Else
                        Me.Property1 = Nothing
                        Me.Property2 = Nothing
                        Me.Property3 = Nothing
                    End If
                Else
                    Me.Index = 0
                    Me.GeneralType = 0
                    For ii = 0 To 2
                        ' This also needs PropertyNames to have at least three slots.
                        Me.PropertyNames(ii) = "Property " & ii
                    Next ii
                    Me.Property1 = Nothing
                    Me.Property2 = Nothing
                    Me.Property3 = Nothing
                End If
            End Sub

            ''' <summary>
            ''' Hit-tests pixel (MyX, MyY) against each point's DetectPath, selects the first point
            ''' that reports a hit and returns its index, or -1 if none does. Earlier selection
            ''' flags are saved and cleared first. ChangeHasOccured is set True when any flag ends
            ''' up different, but it is never set False here, so the caller must reset it.
            ''' </summary>
            Public Function DetectPointPixel(ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Integer
                Dim i1, i2, indexM As Integer
                i1 = Me.PT.GetUpperBound(0)
                indexM = -1
                Dim ss2(0 To i1) As Boolean
                Try
                    For i2 = 0 To i1
                        ss2(i2) = PT(i2).DetectPath.IsSelected
                        PT(i2).DetectPath.IsSelected = False
                    Next i2
                Catch ex As Exception
                    For i2 = 0 To i1
                        Me.PT(i2).DetectPath = New DetectionPath(nDesignSection, 0, 0, 0)
                        ss2(i2) = PT(i2).DetectPath.IsSelected
                        PT(i2).DetectPath.IsSelected = False
                    Next i2
                End Try

                For i2 = 0 To i1
                    ' A hit test that throws on one point only skips that point.
                    Try
                        If Me.PT(i2).DetectPath.IsDetected(MyX, MyY) = True Then
                            indexM = i2
                            PT(i2).DetectPath.IsSelected = True
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try
                Next i2
                For i2 = 0 To i1
                    If ss2(i2) <> PT(i2).DetectPath.IsSelected Then
                        ChangeHasOccured = True
                        Exit For
                    End If
                Next i2
                Return indexM
            End Function

            ''' <summary>
            ''' Creates a DetectionPath for each point that lacks one, placing it from the point's
            ''' X/Y through GenerateFromPoint with the graph and series settings and offsets Xo, Yo.
            ''' Points that already have a path keep it unchanged. PT must not be Nothing, since its
            ''' upper bound is read first.
            ''' </summary>
            Public Sub DetectAndEditPoint(ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyD As DataSeriesSettings, ByRef Xcur As Double, ByRef Zcur As Double, ByRef MyI As ProjectInformation, ByRef nDES As Integer, ByRef Xo As Integer, ByRef Yo As Integer)
                Dim i, n As Integer
                n = Me.PT.GetUpperBound(0)
                For i = 0 To n
                    If Me.PT(i).DetectPath Is Nothing Then
                        Me.PT(i).DetectPath = New DetectionPath(nDES, 0, i, 0)
                        Me.PT(i).DetectPath.GenerateFromPoint(g, MyD, MyG, Me.PT(i).X, Me.PT(i).Y, Xo, Yo, Me.PT(i).DetectPath)
                    End If
                Next i

            End Sub

            ''' <summary>
            ''' Opens the coordinate form for point nP within DS's left, right, top and bottom
            ''' project limits. Nothing happens when PT is Nothing or nP is above the last index.
            ''' The third form argument is False when the point lies on or outside the left or right
            ''' limit, for example the end points of a line drawn across the full width.
            ''' </summary>
            Public Sub EditPoint(ByRef nP As Integer, ByVal nDES As Integer, ByRef DS As DesignSection)
                If Me.PT Is Nothing Then Exit Sub
                Dim mx1 As Integer = Me.PT.GetUpperBound(0)
                If nP > mx1 Then Exit Sub
                Dim Xcur, Zcur, Xmin, xmax, ZMin, ZMax As Double
                Dim CHANGE As Boolean = True
                Xmin = DS.ProjectInfo.Left
                xmax = DS.ProjectInfo.Right
                ZMax = DS.ProjectInfo.Top
                ZMin = DS.ProjectInfo.Bottom
                If (Me.PT(nP).X <= Xmin Or Me.PT(nP).X >= xmax) Then CHANGE = False
                Dim MyFRM As New FRM_Coordinates(Me.PT(nP).X, Me.PT(nP).Y, CHANGE, True, Xmin, xmax, ZMin, ZMax, nDES)
            End Sub

        End Class

    End Module
End Namespace
