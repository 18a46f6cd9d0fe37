' Models boreholes for a project and the soil layers logged in each, with module routines that
' reset a project's boring list and fill in missing Ko values for clay layers. Boring holds
' position, log data, samples, geological units, notes and a layer list. It provides copying, a
' delimited text format, two XML readers and one writer, layer editing by elevation, unit scaling,
' and plan-view symbol drawing with a hit-test path. Layer lists keep slot 0 as a placeholder, so
' real layers run from 1 to Nlayers() with tops ordered from highest to lowest elevation; the
' list-level sorting and plan-drawing routines skip slot 0 of a boring list too. Soils are
' referenced by LayerIndx into a separate soil list that callers pass in, and a shared counter
' issues "BOR_" tags and is saved with the borings XML so numbering continues after a reload.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_BoringClass

    Public BoringShow_OnActualLocation As Integer = 0
    Public BoringShow_OnSide As Integer = 1
    Public BoringShow_OnSideAndTable As Integer = 2

    ''' <summary>
    ''' Leaves the project with one real boring: slot 0 of P3.Borings is a placeholder and slot 1 is
    ''' "Boring 1" at X -50, Y 0, Z 100. New Boring(False) creates the placeholder layer and layer
    ''' 1, which is why MyLayers(1) can be set directly; that layer starts at EL 100 with soil 1,
    ''' OCR 1 and Ko 0.5. Nborings is 1 because the placeholder is not counted.
    ''' </summary>
    Public Sub ResetBorings(ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ModBorings.Nborings = 1
        P3.Borings.Clear()
        P3.Borings.Add(New Boring(False))
        P3.Borings.Add(New Boring(False))
        P3.Borings(1).Name = "Boring 1"
        P3.Borings(1).X = -50.0
        P3.Borings(1).Y = 0.0
        P3.Borings(1).Z = 100.0
        P3.Borings(1).MyLayers(1).EL = 100.0
        P3.Borings(1).MyLayers(1).LayerIndx = 1
        P3.Borings(1).MyLayers(1).OCR = 1.0
        P3.Borings(1).MyLayers(1).Ko = 0.5
    End Sub

    ''' <summary>
    ''' Applies the single-boring check to every boring in the list, placeholder included.
    ''' </summary>
    Public Sub CheckBoringsZeroKoClays(ByRef BL As List(Of Boring), ByRef SL As List(Of MODsoils.Soil))
        For Each B In BL
            CheckBoringsZeroKoClays(B, SL)
        Next
    End Sub

    ''' <summary>
    ''' Fills Ko only where it is exactly 0 and the layer names a soil (LayerIndx &gt; 0); a fresh
    ''' placeholder layer has LayerIndx 0 and is skipped. Soils with SoilType 1 get KoJacky
    ''' evaluated at OCR floored to 1 and rounded to 4 decimals, so an OCR of 0.8 is passed as 1.
    ''' Any exception, such as a LayerIndx past the end of SL, is caught; that layer keeps Ko 0 and
    ''' the loop moves on.
    ''' </summary>
    Public Sub CheckBoringsZeroKoClays(ByRef B As Boring, ByRef SL As List(Of MODsoils.Soil))
        For Each L In B.MyLayers
            If L.Ko = 0 And L.LayerIndx > 0 Then
                Try
                    If SL(L.LayerIndx).SoilType = 1 Then
                        L.Ko = Math.Round(SL(L.LayerIndx).KoJacky(Math.Max(L.OCR, 1)), 4)
                    End If
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' One borehole: plan position X, Y with ground elevation Z, the layer list, drilling log
    ''' fields, samples, geological units, remarks and log notes, plus style and colors for the plan
    ''' symbol. Fields declared without a type hold Object values; Nothing there means "not set",
    ''' and the XML writer and ReturnTotalDepth check for it.
    ''' </summary>
    Public Class Boring
        ''' <summary>
        ''' Starts at -1 and moves to another boring only when CopyTo gets CopyDBids;
        ''' ReturnIndexBasedOnDatabaseID matches on it, so a search for -1 returns the first boring
        ''' still at the default.
        ''' </summary>
        Public DataBaseID As Integer = -1 ' item Data base ID
        Public ProjectID As Integer
        Public Name As String
        Public TAG As String = ""
        Public X As Double
        Public Y As Double
        Public Z As Double
        Public MyLayers As New List(Of SoilLayer)
        ''' <summary>
        ''' Object so it can stay Nothing; ModifyUnits scales it and WriteToXML writes it only when
        ''' set, and ReturnTotalDepth estimates a depth from the layers when it is Nothing or
        ''' negative.
        ''' </summary>
        Public TotalDepth
        ''' <summary>
        ''' Both dates are read from XML as OLE Automation day numbers and written back through
        ''' ToOADate, called late-bound on the stored value.
        ''' </summary>
        Public DateStarted
        Public DateCompleted
        Public HoleSize As Double
        Public DrillMethod As String
        Public LoggedBy As String
        Public CheckedBy As String
        Public Notes As String
        Public Contractor As String
        ''' <summary>
        ''' Water table depths are kept as the raw XML text and written back with CStr only when
        ''' set.
        ''' </summary>
        Public DepthStartWaterTable
        Public DepthWaterTable
        Public Longitude As Double
        Public Latitude As Double


        ''' <summary>
        ''' -1 when absent; the text format carries it only for versions 19.24 and later, and older
        ''' text leaves it at -1.
        ''' </summary>
        Public SPTindex As Integer = -1
        Public DetectPath As New MOD_NewDrawingFunctions.DetectionPath
        ''' <summary>
        ''' Hit-test path for the plan view: each plan draw rebuilds GRP as the symbol's circle in
        ''' screen pixels, and IsSelected makes the draw add a cyan outline.
        ''' </summary>
        Public DetectPathPlan As New MOD_NewDrawingFunctions.DetectionPath


        'plot style 
        Public Style As Integer
        ''' <summary>
        ''' Style codes that DrawPlan dispatches on; a Style outside 0 to 3 draws nothing.
        ''' </summary>
        Public Const Style_CircleStandard = 0
        Public Const Style_CircleNoFillCross = 1
        Public Const Style_CircleNoFillX = 2
        Public Const Style_CircleFillDiag = 3

        ''' <summary>
        ''' Shared by all borings: multiplies the world-unit radius of every plan symbol.
        ''' </summary>
        Public Shared PlanDrawScale As Double = 5.0
        '0=ciRcle; 1=Circlenofill+cross; 2-CirclenoFill+ x, 3-X +/4
        Public FrontColor As Color = Color.Red
        Public BackColor As Color = Color.Transparent

        Public Samples As New List(Of MOD_BoreholeSample.BoreHoleSample)
        Public GeoUnits As New List(Of MOD_GeologicalUnit.GeologicalUnit)
        Public Remarks As New List(Of MOD_GeologicalUnit.GeoNote)
        ''' <summary>
        ''' Object holding a MOD_PiezometerInstall.PiezometerInstall once read from XML; WriteToXML
        ''' casts it back to that type.
        ''' </summary>
        Public Piezometer

        Public LogNotes As New List(Of MOD_AdaptableNote.AdaptableNote)
        ''' <summary>
        ''' Default SPT description; the XML writer emits it only when not Nothing.
        ''' </summary>
        Public SPT_Describe = "140 lbs/30 inches"
        Public SPT_TYPE
        Public FigureName
        Public TemplateTag As String

        ''' <summary>
        ''' With NoLayers False the list gets the slot 0 placeholder plus layer 1, so code such as
        ''' SetNewBoring can index MyLayers(1) at once. With NoLayers True the list stays empty for
        ''' CopyTo or a reader to fill.
        ''' </summary>
        Public Sub New(Optional ByVal NoLayers As Boolean = False, Optional ByVal SetTag As Boolean = False)
            If NoLayers = False Then
                MyLayers.Add(New SoilLayer)
                MyLayers.Add(New SoilLayer)
            Else
                ' empty boring or use clone procedure 
            End If
        End Sub
        ''' <summary>
        ''' Shared across all borings and starts at -1 so the first tag issued is "BOR_0";
        ''' WriteBoringsToXML saves it and ReadBoringsFromXML restores it.
        ''' </summary>
        Public Shared NextItemTagCounter As Integer = -1
        ''' <summary>
        ''' Increments before building the tag: from -1 the calls return "BOR_0", then "BOR_1", and
        ''' so on.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            NextItemTagCounter += 1
            Return "BOR_" & NextItemTagCounter
        End Function
        ''' <summary>
        ''' Needs MyLayers(1) to exist, as after New Boring(False); sets the same position and layer
        ''' defaults ResetBorings gives "Boring 1", without touching Name.
        ''' </summary>
        Public Sub SetNewBoring()
            X = -50 : Y = 0.0 : Z = 100
            MyLayers(1).EL = 100.0
            MyLayers(1).Ko = 0.5
            MyLayers(1).OCR = 1.0
            MyLayers(1).LayerIndx = 1
        End Sub
        ''' <summary>
        ''' Works only on the list passed in, not on this boring; every entry, slot 0 included, is
        ''' reset to one layer of soil 1.
        ''' </summary>
        Public Sub ResetBoringLayersToSoilType1Boring(ByRef MyBor As List(Of Boring), ByRef Soils As List(Of MODsoils.Soil))
            For I = 0 To MyBor.Count - 1
                MyBor(I).ResetBoringLayersToSoilType1(Soils, 1)
            Next
        End Sub
        ''' <summary>
        ''' Rebuilds the list as placeholder plus one layer of soil SLindx with OCR 1 and Ko from
        ''' that soil's KoNC; the layer's EL stays 0. Soils must hold index SLindx.
        ''' </summary>
        Public Sub ResetBoringLayersToSoilType1(ByRef Soils As List(Of MODsoils.Soil), Optional ByVal SLindx As Integer = 1)
            MyLayers.Clear()
            MyLayers.Add(New SoilLayer)
            MyLayers.Add(New SoilLayer)
            MyLayers(1).OCR = 1
            MyLayers(1).LayerIndx = SLindx
            MyLayers(1).Ko = Soils(SLindx).KoNC
        End Sub
        ''' <summary>
        ''' The new boring starts with two default layers, but CopyTo clears them first, so the
        ''' clone ends with exactly this boring's layers.
        ''' </summary>
        Public Function Clone(Optional ByRef CopyDBids As Boolean = False, Optional ByRef CopyTags As Boolean = False) As Boring
            Dim X As New Boring
            CopyTo(X, CopyDBids, CopyTags)
            Return X
        End Function
        ''' <summary>
        ''' Overwrites B2 with this boring's data, creating it when Nothing (B2 is ByRef, so the
        ''' caller sees the new object). Layers go into new SoilLayer objects, slot 0 included so
        ''' indices line up; samples, geological units, remarks and log notes go through their own
        ''' Clone or CopyTo. DataBaseID and ProjectID move only with CopyDBids, TAG and TemplateTag
        ''' only with CopyTags, so by default the target keeps its own identity. DetectPath and
        ''' DetectPathPlan are not copied.
        ''' </summary>
        Public Sub CopyTo(ByRef B2 As Boring, Optional ByRef CopyDBids As Boolean = False, Optional ByRef CopyTags As Boolean = False)
            If B2 Is Nothing Then B2 = New Boring(True)

            If CopyDBids Then
                B2.DataBaseID = DataBaseID
                B2.ProjectID = ProjectID
            End If
            If CopyTags Then
                B2.TemplateTag = TemplateTag
                B2.TAG = TAG
            End If
            B2.Name = Name
            B2.X = X
            B2.Y = Y
            B2.Z = Z
            B2.MyLayers.Clear()
            B2.SPTindex = SPTindex
            B2.TotalDepth = TotalDepth
            B2.DateStarted = DateStarted
            B2.DateCompleted = DateCompleted
            B2.HoleSize = HoleSize
            B2.DrillMethod = DrillMethod
            B2.LoggedBy = LoggedBy
            B2.CheckedBy = CheckedBy
            B2.Notes = Notes
            B2.Contractor = Contractor
            B2.Latitude = Latitude
            B2.Longitude = Longitude
            B2.Style = Style
            B2.BackColor = BackColor
            B2.FrontColor = FrontColor
            B2.DepthStartWaterTable = DepthStartWaterTable
            B2.DepthWaterTable = DepthWaterTable
            B2.SPT_Describe = SPT_Describe
            B2.SPT_TYPE = SPT_TYPE
            B2.FigureName = FigureName

            B2.MyLayers.Clear()
            For I = 0 To MyLayers.Count - 1
                B2.MyLayers.Add(New SoilLayer)
                MyLayers(I).Copy(B2.MyLayers(I))
            Next
            B2.Samples.Clear()
            For Each S In Samples
                B2.Samples.Add(S.Clone)
            Next
            B2.GeoUnits.Clear()
            For Each G In GeoUnits
                Dim A As New MOD_GeologicalUnit.GeologicalUnit
                G.CopyTo(A, CopyDBids)
                B2.GeoUnits.Add(A)
            Next
            B2.Remarks.Clear()
            For Each R In Remarks
                B2.Remarks.Add(R.Clone(CopyDBids))
            Next

            ' When this boring has no piezometer, the target's Piezometer is left as it was; the
            ' call is late-bound because the field is Object.
            If Piezometer IsNot Nothing Then
                Piezometer.Copy(B2.Piezometer, CopyDBids)
            End If

            B2.LogNotes.Clear()
            For Each G In LogNotes
                B2.LogNotes.Add(G.Clone)
            Next

        End Sub
        ''' <summary>
        ''' Works only on the two lists passed in: B2 is emptied and refilled with copies of every
        ''' entry of B1, slot 0 included, without IDs or tags.
        ''' </summary>
        Public Sub CopyTo(ByRef B1 As List(Of Boring), ByRef B2 As List(Of Boring))
            If B2 Is Nothing Then B2 = New List(Of Boring)
            B2.Clear()
            For I = 0 To B1.Count - 1
                B2.Add(New Boring(True))
                B1(I).CopyTo(B2(I))
            Next
        End Sub

        ''' <summary>
        ''' Always assigns a new list to b2, so other references to the old list keep their
        ''' contents. Every boring, slot 0 included, is copied with its tags, and with IDs when
        ''' CopyDBids is set.
        ''' </summary>
        Public Shared Sub CopyList(ByRef B1 As List(Of Boring), ByRef b2 As List(Of Boring), ByRef CopyDBids As Boolean)
            b2 = New List(Of Boring)
            For Each B In B1
                Dim Bn As New Boring(False)
                B.CopyTo(Bn, CopyDBids, True)
                b2.Add(Bn)
            Next
        End Sub

        ''' <summary>
        ''' Appends to e a header line of name, X, Y, Z and layer count joined by DIVS, then a
        ''' SPTindex line for MyVer 19.24 or later, then per layer a line of EL, soil index, soil
        ''' name, Ko and OCR, each line ending in vbCrLf. With DIVS "," a boring "B1" at -50, 0, 100
        ''' with one layer gives the header "B1,-50,0,100,1". Soils must contain every LayerIndx in
        ''' use for the name lookup.
        ''' </summary>
        Public Sub BoringToString(ByRef e As String, ByRef DIVS As String, ByRef MyVer As Double, ByRef Soils As List(Of MODsoils.Soil))
            ' An empty name would leave an empty first field, so it is stored back as one space on
            ' this boring before writing.
            If Name = "" Then Name = " "
            e &= Name & DIVS & X & DIVS & Y & DIVS & Z & DIVS & Nlayers() & vbCrLf
            If MyVer >= 19.24 Then e &= SPTindex & vbCrLf

            For K As Integer = 1 To Nlayers()
                e &= MyLayers(K).EL & DIVS & MyLayers(K).LayerIndx & DIVS & Soils(MyLayers(K).LayerIndx).Name & DIVS
                e &= MyLayers(K).Ko & DIVS & MyLayers(K).OCR
                e &= vbCrLf
            Next
        End Sub
        ''' <summary>
        ''' Reads the layout BoringToString writes, starting at character nST, and returns the
        ''' position just past the last layer line so the caller can read the next boring. After
        ''' each field w moves by the length of the value printed back with ToString plus 1 for a
        ''' one-character DIVS, or plus 2 after a vbCrLf. This relies on each number printing back
        ''' to the same characters it was read from, as text from BoringToString does.
        ''' </summary>
        Public Function StringToBoring(ByRef e As String, ByVal nST As Integer, ByRef DIVS As String, ByRef MyVER As Double) As Integer
            Dim Bfr As String, Len As Integer
            Dim Text As String
            Len = e.Length - 1
            Dim w As Integer = nST
            Dim N As Integer
            Name = GetTextToChar(e, w, Len, DIVS, True)
            Text = Name.ToString
            w += Text.Length + 1

            X = GetTextToChar(e, w, Len, DIVS, True)
            Text = X.ToString
            w += Text.Length + 1
            Y = GetTextToChar(e, w, Len, DIVS, True)
            Text = Y.ToString
            w += Text.Length + 1
            Z = GetTextToChar(e, w, Len, DIVS, True)
            Text = Z.ToString
            w += Text.Length + 1
            Dim NLS As Integer = GetTextToChar(e, w, Len, vbCrLf, True)
            Text = NLS.ToString
            w += Text.Length + 2
            N = NLS
            MyLayers.Clear()
            ' Slot 0 placeholder, before layers 1 to N are appended.
            MyLayers.Add(New SoilLayer)


            ' Same version threshold as BoringToString, so the SPT line is expected only where it
            ' was written.
            If MyVER >= 19.24 Then
                SPTindex = GetTextToCharNew(e, w, ControlChars.Cr)
            Else
                SPTindex = -1
            End If
            For K As Integer = 1 To N
                MyLayers.Add(New SoilLayer)
                Bfr = GetTextToChar(e, w, Len, DIVS, True)

                MyLayers(K).EL = Bfr
                Text = Bfr.ToString
                w += Text.Length + 1

                Bfr = GetTextToChar(e, w, Len, DIVS, True)
                MyLayers(K).LayerIndx = Bfr
                Text = Bfr.ToString
                w += Text.Length + 1


                ' The soil name is read only to step past it; the layer keeps just the soil index.
                Text = GetTextToChar(e, w, Len, DIVS, True)
                w += Text.Length + 1

                MyLayers(K).Ko = GetTextToChar(e, w, Len, DIVS, True)
                Text = MyLayers(K).Ko.ToString
                w += Text.Length + 1

                MyLayers(K).OCR = GetTextToChar(e, w, Len, vbCrLf, True)
                Text = MyLayers(K).OCR.ToString
                w += Text.Length + 2
            Next
            StringToBoring = w
        End Function

        ''' <summary>
        ''' Clears B, puts a placeholder boring at slot 0, then appends one boring per "Boring" node
        ''' in document order, each with a new tag from the shared counter. Other node names are
        ''' ignored.
        ''' </summary>
        Public Shared Sub ReadBoringsFromXMLGeo(ByRef w As XmlNodeList, ByRef B As List(Of Boring))
            B.Clear()
            B.Add(New Boring(False))
            Dim Bn As Boring

            Dim S As String

            For Each X As XmlNode In w
                S = X.LocalName
                Select Case S
                    Case "Boring"
                        Bn = New Boring(False)
                        Bn.ReadXmlGeobase(X.ChildNodes)
                        Bn.TAG = GetNextTag()
                        B.Add(Bn)
                    Case Else
                End Select

            Next

        End Sub

        ''' <summary>
        ''' Resets the layer list to the slot 0 placeholder and the child lists to empty, then fills
        ''' them from the child nodes in document order, so layer elements become layers 1, 2 and so
        ''' on. Scalar fields without an element keep their current values. Unlike ReadXML, it
        ''' accepts only "NAME" and "SoilLayer" as the element names for the name and the layers.
        ''' </summary>
        Public Sub ReadXmlGeobase(ByRef x1 As XmlNodeList)
            MyLayers.Clear()
            MyLayers.Add(New SoilLayer)
            Samples.Clear()
            GeoUnits.Clear()
            Remarks.Clear()
            LogNotes.Clear()

            For Each X As XmlNode In x1
                Select Case X.LocalName
                    Case "NAME" : Name = X.InnerText
                    Case "BackColor" : Dim c As Integer = CInt(X.InnerText) : BackColor = Color.FromArgb(c)
                    Case "CheckedBy" : CheckedBy = X.InnerText
                    Case "Contractor" : Contractor = X.InnerText
                    Case "DataBaseID" : DataBaseID = CInt(X.InnerText)
                    Case "DateCompleted" : Dim d As Double = X.InnerText : DateCompleted = Date.FromOADate(d)
                    Case "DateStarted" : Dim d As Double = X.InnerText : DateStarted = Date.FromOADate(d)
                    Case "DrillMethod" : DrillMethod = X.InnerText
                    Case "FrontColor" : Dim c As Integer = CInt(X.InnerText) : FrontColor = Color.FromArgb(c)
                    Case "HoleSize" : HoleSize = CDbl(X.InnerText)
                    Case "Latitude" : Latitude = CDbl(X.InnerText)
                    Case "Longitude" : Longitude = CDbl(X.InnerText)
                    Case "LoggedBy" : LoggedBy = X.InnerText
                    Case "Notes" : Notes = X.InnerText
                    Case "ProjectID" : ProjectID = CInt(X.InnerText)
                    Case "SPTindex" : SPTindex = CInt(X.InnerText)

                    Case "Style" : Style = CInt(X.InnerText)
                    Case "TotalDepth" : TotalDepth = X.InnerText
                    ' Me is needed because the loop variable X hides the field X.
                    Case "X" : Me.X = CDbl(X.InnerText)
                    Case "Y" : Y = CDbl(X.InnerText)
                    Case "Z" : Z = CDbl(X.InnerText)
                    Case "DepthWaterTable" : DepthWaterTable = X.InnerText
                    Case "DepthStartWaterTable" : DepthStartWaterTable = X.InnerText
                    Case "TemplateTag" : TemplateTag = X.InnerText

                    Case "SoilLayer"
                        Dim w As New SoilLayer
                        w.ReadXML(X.ChildNodes)
                        MyLayers.Add(w)
                    Case "BoreholeSample"
                        Dim W As New MOD_BoreholeSample.BoreHoleSample
                        W.ReadFromXML(X.ChildNodes)
                        Samples.Add(W)

                    Case "GeologicalUnit"
                        Dim W As New MOD_GeologicalUnit.GeologicalUnit
                        W.ReadXML(X.ChildNodes)
                        GeoUnits.Add(W)
                    ' Remarks arrive wrapped in one element, and only its "GeoNote" children are
                    ' read.
                    Case "Remarks"
                        For Each xC As XmlNode In X.ChildNodes
                            Select Case xC.LocalName
                                Case "GeoNote"
                                    Dim R As New MOD_GeologicalUnit.GeoNote
                                    R.ReadXML(xC.ChildNodes)
                                    Remarks.Add(R)
                            End Select
                        Next
                    Case "SPT_DESCRIBE" : SPT_Describe = X.InnerText
                    Case "SPT_TYPE" : SPT_TYPE = X.InnerText

                    Case "PiezometerInstall"
                        Dim w As New MOD_PiezometerInstall.PiezometerInstall
                        w.ReadXML(X.ChildNodes)
                        Piezometer = w

                    Case "FigureName"
                        FigureName = X.InnerText


                    Case "AdaptableNote"
                        Dim A As New MOD_AdaptableNote.AdaptableNote
                        A.ReadFromXML(X.ChildNodes)
                        If A IsNot Nothing Then
                            LogNotes.Add(A)
                        End If


                End Select

            Next
        End Sub

        ''' <summary>
        ''' Works only on the list passed in: an exchange sort on ascending X over slots 1 to Count
        ''' - 1, leaving slot 0 in place. Entries swap contents through CopyTo without IDs or tags,
        ''' so the objects stay at their slots, and DataBaseID, ProjectID, TAG and TemplateTag stay
        ''' with the slot instead of moving with the data. X values 10, -5, 3 in slots 1 to 3 end as
        ''' -5, 3, 10.
        ''' </summary>
        Public Sub SortBoringListBasedOnX(ByRef B As List(Of Boring))
            If B.Count > 1 Then
                Dim i As Integer, j As Integer
                For i = 1 To B.Count - 1
                    For j = i + 1 To B.Count - 1
                        If B(i).X > B(j).X Then
                            'change values
                            Dim T As New Boring(True)
                            B(i).CopyTo(T)
                            B(j).CopyTo(B(i))
                            T.CopyTo(B(j))
                        End If
                    Next
                Next
            End If
        End Sub
        ''' <summary>
        ''' Orders layers 1 to Nlayers() by descending EL, the top-down order the elevation routines
        ''' rely on. Layers are swapped by copying field values; the function returns True when any
        ''' swap happened, otherwise the default False.
        ''' </summary>
        Public Function SortLayersBasedOnElevation() As Boolean
            If MyLayers.Count > 1 Then
                Dim i As Integer, j As Integer
                For i = 1 To MyLayers.Count - 2
                    For j = i + 1 To MyLayers.Count - 1
                        If MyLayers(i).EL < MyLayers(j).EL Then
                            'change values
                            Dim T As New SoilLayer
                            MyLayers(i).Copy(T)
                            MyLayers(j).Copy(MyLayers(i))
                            T.Copy(MyLayers(j))
                            SortLayersBasedOnElevation = True
                        End If
                    Next
                Next
            End If

        End Function
        ''' <summary>
        ''' Count - 1 because slot 0 is a placeholder; an empty list gives -1.
        ''' </summary>
        Public Function Nlayers() As Integer
            Return MyLayers.Count - 1
        End Function
        ''' <summary>
        ''' Layer accessors take the 1-based layer number, not a soil index.
        ''' </summary>
        Public Function OCR(ByVal Lindx As Integer) As Double
            Return MyLayers(Lindx).OCR
        End Function
        Public Function EL(ByVal Lindex As Integer) As Double
            Return MyLayers(Lindex).EL
        End Function
        Public Function Ko(ByVal Lindex As Integer) As Double
            Return MyLayers(Lindex).Ko
        End Function
        ''' <summary>
        ''' Cuts the log to a new ground surface ySUR. With one layer, or when ySUR is at or above
        ''' the top, only layer 1's top moves. Otherwise LayerIndexAtEL finds the layer N containing
        ''' ySUR; its top becomes ySUR, and layers 1 to N - 1 are removed from the highest index
        ''' down so each removal leaves the rest in place. Tops 100, 90, 80 with ySUR 85 give N 2
        ''' and tops 85, 80. Needs at least one real layer.
        ''' </summary>
        Public Sub AdjustBoringForSurfaceElevation(ByRef ySUR As Double)
            If Nlayers() = 1 Then
                MyLayers(1).EL = ySUR
            Else
                If ySUR >= MyLayers(1).EL Then
                    MyLayers(1).EL = ySUR
                Else
                    Dim N As Integer = LayerIndexAtEL(ySUR)
                    'RE index layer 
                    MyLayers(N).EL = ySUR
                    If N > 1 Then
                        For Jy = N - 1 To 1 Step -1
                            MyLayers.RemoveAt(Jy)
                        Next
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' If n is below Nlayers() - 1, a new layer is inserted at position n, takes Ko and OCR
        ''' from the layer it pushed down, then gets EL ELval and soil iSL. Otherwise the new layer
        ''' is appended after the last one, copying it when one exists, with OCR reset to 1. With
        ''' three layers, n = 1 inserts at position 1 while n = 2 appends as layer 4.
        ''' </summary>
        Public Sub BoringInsertLayer(ByRef n As Integer, ByRef ELval As Double, ByRef iSL As Integer)

            If n < Nlayers() - 1 Then
                MyLayers.Insert(n, New SoilLayer)
                MyLayers(n + 1).Copy(MyLayers(n))
                MyLayers(n).EL = ELval
                MyLayers(n).LayerIndx = iSL
            Else
                Dim i As Integer = Nlayers()
                Dim L As New SoilLayer
                If i >= 1 Then MyLayers(i).Copy(L)
                MyLayers.Add(L)
                i = Nlayers()
                MyLayers(i).EL = ELval
                MyLayers(i).OCR = 1.0
                MyLayers(i).LayerIndx = iSL
            End If
        End Sub
        Public Sub InsertLayerAtElevation(ByRef ELval As Double)
            Dim Ln As Integer = MyLayers.Count - 1
            For J = 1 To Ln
                If MyLayers(J).EL = ELval Then Return
            Next
            If ELval > MyLayers(1).EL Then
                Dim T As New SoilLayer
                MyLayers(1).Copy(T)
                T.EL = ELval
                MyLayers.Insert(1, T)
                Return
            End If
            If ELval < MyLayers(Ln).EL Then
                Dim T As New SoilLayer
                MyLayers(Ln).Copy(T)
                T.EL = ELval
                MyLayers.Add(T)
                Return
            End If
            For I = 2 To Ln
                If ELval > MyLayers(I).EL Then
                    Dim T As New SoilLayer
                    MyLayers(I - 1).Copy(T)
                    T.EL = ELval
                    MyLayers.Insert(I, T)
                    Return
                End If
            Next
        End Sub
        ''' <summary>
        ''' Returns the highest-numbered layer whose top equals Z exactly, or -1 when none does or
        ''' the boring has fewer than two layers.
        ''' </summary>
        Public Function Is_At_LayerChange(ByRef Z As Double) As Integer
            Dim N As Integer, K As Integer = -1, L As Integer
            L = Nlayers()
            If L > 1 Then
                For N = 1 To L
                    If Z = MyLayers(N).EL Then K = N
                Next
            End If
            Return K
        End Function
        ''' <summary>
        ''' Shifts the boring by DX horizontally and Dz vertically, moving Z and every real layer
        ''' top together; Y is not changed.
        ''' </summary>
        Public Sub Move(ByVal DX As Double, ByVal Dz As Double)
            Dim J As Integer
            Dim Nl As Integer = Nlayers()
            Me.Z += Dz
            Me.X += DX
            For J = 1 To Nl
                MyLayers(J).EL += Dz
            Next

        End Sub
        ''' <summary>
        ''' Works only on the list passed in and moves every entry, slot 0 included.
        ''' </summary>
        Public Sub Move_Borings(ByVal DX As Double, ByVal Dz As Double, ByRef B As List(Of Boring))
            For I = 0 To B.Count - 1
                B(I).Move(DX, Dz)
            Next

        End Sub

        ''' <summary>
        ''' Multiplies lengths by U.L and the hole size by U.D; TotalDepth is scaled only when set,
        ''' through a late-bound multiply. DoRound rounds X, Y, Z and the layer tops to 3 decimals,
        ''' but not TotalDepth or HoleSize. Latitude and Longitude are left unchanged.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean)
            Dim J As Integer
            Dim NL As Integer = Nlayers()
            X *= U.L
            Y *= U.L
            Z *= U.L
            If TotalDepth IsNot Nothing Then TotalDepth *= U.L
            HoleSize *= U.D

            For J = 1 To NL
                MyLayers(J).EL *= U.L
            Next
            If DoRound Then
                For J = 1 To NL
                    MyLayers(J).EL = Math.Round(MyLayers(J).EL, 3)
                Next
                X = Math.Round(X, 3)
                Y = Math.Round(Y, 3)
                Z = Math.Round(Z, 3)
            End If
        End Sub
        ''' <summary>
        ''' Appends each soil index used by layers 1 to Nlayers() that LSLS does not already hold,
        ''' in top-down order of first use.
        ''' </summary>
        Public Sub AddSoilTypesToSoilList(ByRef LSLS As List(Of Integer))
            Dim JMAX As Integer = Nlayers()
            For J = 1 To JMAX
                If Not LSLS.Contains(MyLayers(J).LayerIndx) Then LSLS.Add(MyLayers(J).LayerIndx)
            Next
        End Sub
        ''' <summary>
        ''' Returns a new boring with only layers, each pointing at a soil entry of its own; this
        ''' boring is not changed. MySoilsOut is sized through RedimPreserve to MySoilsIn's top
        ''' index and filled with its entries, then each layer J adds one more entry equal to its
        ''' soil, and the copied layer is repointed there. With soils 0 to 3 and layers on soils 2,
        ''' 2, 1, the output gains entries 4, 5, 6 and the new layers use those indices.
        ''' </summary>
        Public Function SetBoringWithIndependentLayers(ByRef MySoilsIn As List(Of MODsoils.Soil), ByRef MySoilsOut As List(Of MODsoils.Soil)) As Boring
            Dim B_OUT As New Boring(True)
            B_OUT.MyLayers.Add(New SoilLayer)
            Dim LSLS As New List(Of MODsoils.Soil)

            Dim NS As Integer = MySoilsIn.Count - 1
            MODsoils.Soil.RedimPreserve(MySoilsOut, NS, False)
            For J = 0 To NS
                MySoilsOut(J) = MySoilsIn(J)
            Next
            Dim Neach As Integer = Nlayers()
            For J = 1 To Neach
                NS += 1
                MODsoils.Soil.RedimPreserve(MySoilsOut, NS, False)
                MySoilsOut(NS) = MySoilsIn(MyLayers(J).LayerIndx)
                Dim L As New SoilLayer
                MyLayers(J).Copy(L)
                L.LayerIndx = NS
                B_OUT.MyLayers.Add(L)
            Next
            Return B_OUT
        End Function

        ''' <summary>
        ''' Scans from the bottom layer upward and returns the first layer whose top is at or above
        ''' EL, which is the layer containing EL when tops descend. With tops 100, 90, 80, EL 85
        ''' gives 2 and EL 70 gives 3; EL 120 matches none and falls back to 1.
        ''' </summary>
        Public Function LayerIndexAtEL(ByRef EL As Double) As Integer
            Dim bestval As Integer = 1
            For I = MyLayers.Count - 1 To 1 Step -1
                If EL <= MyLayers(I).EL Then Return I
            Next
            Return bestval
        End Function



        ''' <summary>
        ''' Draws borings 1 to Count - 1, skipping slot 0. With OptUseXoYo, every symbol is placed
        ''' at Xo, Yo itself instead of at its own coordinates.
        ''' </summary>
        Public Shared Sub DrawPlanBorings(ByRef B As List(Of Boring), ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef ShowTransp As Boolean, ByRef TransLevel As Integer, ByRef MyI As ProjectInformation, ByVal OptUseXoYo As Boolean)
            Dim BColor As Color = Color.Empty
            Dim FColor As Color = Color.Red
            For I = 1 To B.Count - 1
                B(I).DrawPlan(g, MyG, Xo, Yo, MyI, OptUseXoYo)
            Next
        End Sub
        ''' <summary>
        ''' A Style outside the four codes draws nothing and leaves DetectPathPlan as the last draw
        ''' left it.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation, ByVal OptUseXoYo As Boolean)
            Select Case Style
                Case Style_CircleStandard '0 = standard
                    DrawPlanCircle(g, BackColor, FrontColor, MyG, Xo, Yo, MyI, OptUseXoYo)
                Case Style_CircleNoFillCross '1
                    DrawPlanCircleNoFillCross(g, BackColor, FrontColor, MyG, Xo, Yo, MyI, OptUseXoYo)
                Case Style_CircleNoFillX '2
                    DrawPlanCircleNoFillX(g, BackColor, FrontColor, MyG, Xo, Yo, MyI, OptUseXoYo)
                Case Style_CircleFillDiag  '3
                    DrawPlanCircleFillDiagX(g, BackColor, FrontColor, MyG, Xo, Yo, MyI, OptUseXoYo)
            End Select

        End Sub
        ''' <summary>
        ''' Screen X is Xo plus (X - Xmin) times ScaleX; screen Y is Yo plus (Ymax - Y) times
        ''' ScaleY, so larger Y draws higher. OptUseXoYo replaces both with Xo, Yo. The world radius
        ''' is half of 0.15, or of 0.5 when UnitSystem is 1, times PlanDrawScale, and is at least 2
        ''' pixels. With UnitSystem 1, scale 5 and ScaleX 4: 1.25 world units give radius 5, cross
        ''' half-length 6, a 10-pixel circle, and a 10-point label whose top-left is 20 pixels above
        ''' the center.
        ''' </summary>
        Public Sub DrawPlanCircle(ByRef g As Graphics, ByRef BackColor As Color, ByRef FrontColor As Color, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation, ByVal OptUseXoYo As Boolean)
            Dim Xp As Integer = CInt(Xo + (X - MyG.Xmin) * MyG.ScaleX)
            Dim Yp As Integer = CInt(Yo + (MyG.Ymax - Y) * MyG.ScaleY)
            If OptUseXoYo = True Then
                Xp = Xo
                Yp = Yo
            End If
            Dim D As Double = 0.15
            If MyI.UnitSystem = 1 Then D = 0.5
            D = D * 0.5 'diametger is 2 *r
            D *= PlanDrawScale
            Dim R As Integer = CInt(Math.Max(D * MyG.ScaleX, 2))
            Dim Px As Integer = R
            Dim BR As Brush = New SolidBrush(FrontColor)
            Dim BrBACK As Brush = New SolidBrush(BackColor)

            Dim Pn As New Pen(FrontColor)

            ' Cross half-length is 1.25 times the radius and at least one pixel more, so the arms
            ' reach past the circle.
            Dim II As Integer = CInt(Math.Max(R * 1.25, R + 1))
            ' From here R is the diameter for the bounding box, while Px keeps the radius as the
            ' box offset.
            R = R * 2
            'draw x,y 
            g.FillPie(BR, Xp - Px, Yp - Px, R, R, 0, 90)
            g.FillPie(BrBACK, Xp - Px, Yp - Px, R, R, 90, 90)
            g.FillPie(BR, Xp - Px, Yp - Px, R, R, 180, 90)
            g.FillPie(BrBACK, Xp - Px, Yp - Px, R, R, 270, 90)
            g.DrawLine(Pn, Xp - II, Yp, Xp + II, Yp)
            g.DrawLine(Pn, Xp, Yp - II, Xp, Yp + II)
            g.DrawEllipse(Pn, Xp - Px, Yp - Px, R, R)
            ' The hit path is rebuilt at the current screen position on every draw, so hit tests
            ' use where the symbol was last drawn.
            DetectPathPlan.GRP.Reset()
            DetectPathPlan.GRP.AddEllipse(Xp - Px, Yp - Px, R, R)
            DetectPathPlan.GRP.CloseFigure()
            If DetectPathPlan.IsSelected Then
                Dim Pn2 As New Pen(Color.Cyan, 2)
                g.DrawPath(Pn2, DetectPathPlan.GRP)
                Pn2.Dispose()
            End If
            ' The label font size equals the diameter, and the text sits right of the center and
            ' above the circle.
            Dim Ts As Integer = Math.Min(R, 15)
            If Ts > 2 Then
                Dim F As New Font("Arial", R, FontStyle.Regular)
                g.DrawString(Name, F, BR, Xp + 3, Yp - R - Ts)
                F.Dispose()

            End If
            BR.Dispose() : BrBACK.Dispose() : Pn.Dispose()

        End Sub
        ''' <summary>
        ''' Same placement and sizing as DrawPlanCircle, but only the outline and a straight cross
        ''' are drawn, with no filled quarters.
        ''' </summary>
        Public Sub DrawPlanCircleNoFillCross(ByRef g As Graphics, ByRef BackColor As Color, ByRef FrontColor As Color, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation, ByVal OptUseXoYo As Boolean)
            Dim Xp As Integer = CInt(Xo + (X - MyG.Xmin) * MyG.ScaleX)
            Dim Yp As Integer = CInt(Yo + (MyG.Ymax - Y) * MyG.ScaleY)
            If OptUseXoYo = True Then
                Xp = Xo
                Yp = Yo
            End If
            Dim D As Double = 0.15
            If MyI.UnitSystem = 1 Then D = 0.5
            D = D * 0.5 'diametger is 2 *r
            D *= PlanDrawScale
            Dim R As Integer = CInt(Math.Max(D * MyG.ScaleX, 2))
            Dim Px As Integer = R
            Dim BR As Brush = New SolidBrush(FrontColor)
            Dim BrBACK As Brush = New SolidBrush(BackColor)

            Dim Pn As New Pen(FrontColor)

            Dim II As Integer = CInt(Math.Max(R * 1.25, R + 1))
            R = R * 2
            'draw x,y 
            g.DrawLine(Pn, Xp - II, Yp, Xp + II, Yp)
            g.DrawLine(Pn, Xp, Yp - II, Xp, Yp + II)
            g.DrawEllipse(Pn, Xp - Px, Yp - Px, R, R)
            DetectPathPlan.GRP.Reset()
            DetectPathPlan.GRP.AddEllipse(Xp - Px, Yp - Px, R, R)
            DetectPathPlan.GRP.CloseFigure()
            If DetectPathPlan.IsSelected Then
                Dim Pn2 As New Pen(Color.Cyan, 2)
                g.DrawPath(Pn2, DetectPathPlan.GRP)
                Pn2.Dispose()
            End If
            Dim Ts As Integer = Math.Min(R, 15)
            If Ts > 2 Then
                Dim F As New Font("Arial", R, FontStyle.Regular)
                g.DrawString(Name, F, BR, Xp + 3, Yp - R - Ts)
                F.Dispose()

            End If
            BR.Dispose() : BrBACK.Dispose() : Pn.Dispose()
        End Sub
        ''' <summary>
        ''' Like DrawPlanCircleNoFillCross, with the cross turned 45 degrees.
        ''' </summary>
        Public Sub DrawPlanCircleNoFillX(ByRef g As Graphics, ByRef BackColor As Color, ByRef FrontColor As Color, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation, ByVal OptUseXoYo As Boolean)
            Dim Xp As Integer = CInt(Xo + (X - MyG.Xmin) * MyG.ScaleX)
            Dim Yp As Integer = CInt(Yo + (MyG.Ymax - Y) * MyG.ScaleY)
            If OptUseXoYo = True Then
                Xp = Xo
                Yp = Yo
            End If
            Dim D As Double = 0.15
            If MyI.UnitSystem = 1 Then D = 0.5
            D = D * 0.5 'diametger is 2 *r
            D *= PlanDrawScale
            Dim R As Integer = CInt(Math.Max(D * MyG.ScaleX, 2))
            Dim Px As Integer = R
            Dim BR As Brush = New SolidBrush(FrontColor)
            Dim BrBACK As Brush = New SolidBrush(BackColor)

            Dim Pn As New Pen(FrontColor)

            Dim II As Integer = CInt(Math.Max(R * 1.25, R + 1))
            ' Scaling by 0.707 keeps each diagonal arm about as long as a straight arm: a
            ' half-length of 6 becomes 4, an arm of about 5.7 pixels.
            II = CInt(II * 0.707)
            R = R * 2
            'draw x,y 
            '___diagonals
            g.DrawLine(Pn, Xp - II, Yp - II, Xp + II, Yp + II)
            g.DrawLine(Pn, Xp + II, Yp - II, Xp - II, Yp + II)

            g.DrawEllipse(Pn, Xp - Px, Yp - Px, R, R)
            DetectPathPlan.GRP.Reset()
            DetectPathPlan.GRP.AddEllipse(Xp - Px, Yp - Px, R, R)
            DetectPathPlan.GRP.CloseFigure()
            If DetectPathPlan.IsSelected Then
                Dim Pn2 As New Pen(Color.Cyan, 2)
                g.DrawPath(Pn2, DetectPathPlan.GRP)
                Pn2.Dispose()
            End If
            Dim Ts As Integer = Math.Min(R, 15)
            If Ts > 2 Then
                Dim F As New Font("Arial", R, FontStyle.Regular)
                g.DrawString(Name, F, BR, Xp + 3, Yp - R - Ts)
                F.Dispose()

            End If
            BR.Dispose() : BrBACK.Dispose() : Pn.Dispose()
        End Sub
        ''' <summary>
        ''' Filled quarters are rotated 45 degrees: the front color fills the bottom and top sectors
        ''' between the diagonals, and the back color fills left and right.
        ''' </summary>
        Public Sub DrawPlanCircleFillDiagX(ByRef g As Graphics, ByRef BackColor As Color, ByRef FrontColor As Color, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation, ByVal OptUseXoYo As Boolean)
            Dim Xp As Integer = CInt(Xo + (X - MyG.Xmin) * MyG.ScaleX)
            Dim Yp As Integer = CInt(Yo + (MyG.Ymax - Y) * MyG.ScaleY)
            If OptUseXoYo = True Then
                Xp = Xo
                Yp = Yo
            End If
            Dim D As Double = 0.15
            If MyI.UnitSystem = 1 Then D = 0.5
            D = D * 0.5 'diametger is 2 *r
            D *= PlanDrawScale
            Dim R As Integer = CInt(Math.Max(D * MyG.ScaleX, 2))
            Dim Px As Integer = R
            Dim BR As Brush = New SolidBrush(FrontColor)
            Dim BrBACK As Brush = New SolidBrush(BackColor)

            Dim Pn As New Pen(FrontColor)

            Dim II As Integer = CInt(Math.Max(R * 1.25, R + 1))
            II = CInt(II * 0.707)
            R = R * 2
            'draw x,y 
            g.FillPie(BR, Xp - Px, Yp - Px, R, R, 45, 90)
            g.FillPie(BrBACK, Xp - Px, Yp - Px, R, R, 135, 90)
            g.FillPie(BR, Xp - Px, Yp - Px, R, R, 225, 90)
            g.FillPie(BrBACK, Xp - Px, Yp - Px, R, R, 315, 90)
            '___diagonals
            g.DrawLine(Pn, Xp - II, Yp - II, Xp + II, Yp + II)
            g.DrawLine(Pn, Xp + II, Yp - II, Xp - II, Yp + II)

            g.DrawEllipse(Pn, Xp - Px, Yp - Px, R, R)
            DetectPathPlan.GRP.Reset()
            DetectPathPlan.GRP.AddEllipse(Xp - Px, Yp - Px, R, R)
            DetectPathPlan.GRP.CloseFigure()
            If DetectPathPlan.IsSelected Then
                Dim Pn2 As New Pen(Color.Cyan, 2)
                g.DrawPath(Pn2, DetectPathPlan.GRP)
                Pn2.Dispose()
            End If
            Dim Ts As Integer = Math.Min(R, 15)
            If Ts > 2 Then
                Dim F As New Font("Arial", R, FontStyle.Regular)
                g.DrawString(Name, F, BR, Xp + 3, Yp - R - Ts)
                F.Dispose()

            End If
            BR.Dispose() : BrBACK.Dispose() : Pn.Dispose()
        End Sub
        ''' <summary>
        ''' Draws borings 1 to Count - 1 at their own coordinates.
        ''' </summary>
        Public Shared Sub DrawPlanBorings(ByRef B As List(Of Boring), ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef ShowTransp As Boolean, ByRef TransLevel As Integer, ByRef MyI As ProjectInformation)
            For I = 1 To B.Count - 1
                B(I).DrawPlan(g, MyG, Xo, Yo, MyI, False)
            Next
        End Sub
        ''' <summary>
        ''' Draws only the indices listed in VIS, in that order; each must be a valid index into B.
        ''' </summary>
        Public Shared Sub DrawPlanBorings(ByRef B As List(Of Boring), ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef ShowTransp As Boolean, ByRef TransLevel As Integer, ByRef MyI As ProjectInformation, ByRef VIS As List(Of Integer))
            For Each I In VIS
                B(I).DrawPlan(g, MyG, Xo, Yo, MyI, False)
            Next
        End Sub


        ''' <summary>
        ''' Returns the first index whose DataBaseID matches, slot 0 included, or -1.
        ''' </summary>
        Public Shared Function ReturnIndexBasedOnDatabaseID(ByRef B As List(Of Boring), ByRef DBID As Integer) As Integer
            If B.Count = 0 Then Return -1
            For I = 0 To B.Count - 1
                If B(I).DataBaseID = DBID Then Return I
            Next
            Return -1
        End Function
        Public Function ReturnSampleIdexOnDatabaseID(ByRef DBID As Integer) As Integer
            If Samples.Count = 0 Then Return -1
            For I = 0 To Samples.Count - 1
                If Samples(I).DataBaseID = DBID Then Return I
            Next
            Return -1
        End Function
        Public Function ReturnListOfDBGeoUnits() As List(Of Integer)
            ReturnListOfDBGeoUnits = New List(Of Integer)
            For Each G In GeoUnits
                ReturnListOfDBGeoUnits.Add(G.DataBaseID)
            Next
        End Function
        ''' <summary>
        ''' Collects the IDs of the notes inside each geological unit, not of Remarks.
        ''' </summary>
        Public Function ReturnListOfDBGeoNotes() As List(Of Integer)
            ReturnListOfDBGeoNotes = New List(Of Integer)
            For Each G In GeoUnits
                For Each GN In G.GeoNotes
                    ReturnListOfDBGeoNotes.Add(GN.DataBaseID)
                Next
            Next
        End Function
        Public Function ReturnIndexOfGeoUnitFromDBindex(ByRef DBid As Integer) As Integer
            If GeoUnits.Count = 0 Then Return -1
            For I = 0 To GeoUnits.Count - 1
                If GeoUnits(I).DataBaseID = DBid Then Return I
            Next
            Return -1
        End Function
        Public Function ReturnListOfDBremarks() As List(Of Integer)
            ReturnListOfDBremarks = New List(Of Integer)
            For Each G In Remarks
                ReturnListOfDBremarks.Add(G.DataBaseID)
            Next
        End Function
        Public Function ReturnRemarkIndexFromDBid(ByRef DBid As Integer) As Integer
            If Remarks.Count = 0 Then Return -1
            For I = 0 To Remarks.Count - 1
                If Remarks(I).DataBaseID = DBid Then Return I
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Sampler type of every sample, with duplicates removed by Mod_Math.ListRemoveDuplicates.
        ''' </summary>
        Public Function ReturnListOfSamplerTypes() As List(Of Integer)
            ReturnListOfSamplerTypes = New List(Of Integer)
            For Each S In Samples
                ReturnListOfSamplerTypes.Add(S.Type)
            Next
            Mod_Math.ListRemoveDuplicates(ReturnListOfSamplerTypes)
        End Function
        ''' <summary>
        ''' Returns TotalDepth when it is set and not negative, converting the stored value
        ''' late-bound. Otherwise it estimates: top of layer 1 minus (top of the last layer minus
        ''' D), where D is 10, or 2 when UnitSystem is above 1. Tops 100, 90, 80 give 30 with D 10
        ''' and 22 with D 2. Needs at least one real layer.
        ''' </summary>
        Public Function ReturnTotalDepth(ByRef MyI As ProjectInformation) As Double
            If TotalDepth IsNot Nothing Then
                If Not (TotalDepth < 0) Then Return TotalDepth
            End If
            Dim D As Integer = 10
            If MyI.UnitSystem > 1 Then D = 2
            Dim zSur As Double = MyLayers(1).EL
            Dim zBot As Double = MyLayers(MyLayers.Count - 1).EL - D

            Return zSur - zBot

        End Function

        ''' <summary>
        ''' Nothing for a missing list or an empty tag; otherwise the first boring with that exact
        ''' tag.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of Boring), ByRef TAG_TO_MATCH As String) As Boring
            If L Is Nothing Then Return Nothing
            If TAG_TO_MATCH = "" Then Return Nothing
            For Each B In L
                If B.TAG = TAG_TO_MATCH Then Return B
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Writes one "Boring" element whose scalar child names match the cases ReadXML reads.
        ''' Numbers go through implicit conversion to text, colors as ARGB integers and dates as OLE
        ''' Automation day numbers. Object fields that are Nothing are left out. TAG is not written,
        ''' so ReadBoringsFromXML issues a new one on load.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("Boring")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("NAME", Name)
            w.WriteElementString("BackColor", BackColor.ToArgb)
            w.WriteElementString("CheckedBy", CheckedBy)
            w.WriteElementString("Contractor", Contractor)
            w.WriteElementString("DataBaseID", DataBaseID)
            If DateCompleted IsNot Nothing Then w.WriteElementString("DateCompleted", DateCompleted.ToOADate)
            If DateStarted IsNot Nothing Then w.WriteElementString("DateStarted", DateStarted.ToOADate)

            w.WriteElementString("DrillMethod", DrillMethod)
            w.WriteElementString("FrontColor", FrontColor.ToArgb)
            w.WriteElementString("HoleSize", HoleSize)
            w.WriteElementString("Latitude", Latitude)
            w.WriteElementString("Longitude", Longitude)
            w.WriteElementString("LoggedBy", LoggedBy)
            w.WriteElementString("Notes", Notes)
            w.WriteElementString("ProjectID", ProjectID)
            w.WriteElementString("SPTindex", SPTindex)
            w.WriteElementString("Style", Style)
            If TotalDepth IsNot Nothing Then w.WriteElementString("TotalDepth", CStr(TotalDepth))
            w.WriteElementString("X", X)
            w.WriteElementString("Y", Y)
            w.WriteElementString("Z", Z)
            w.WriteElementString("TemplateTag", TemplateTag)

            If DepthWaterTable IsNot Nothing Then w.WriteElementString("DepthWaterTable", CStr(DepthWaterTable))
            If DepthStartWaterTable IsNot Nothing Then w.WriteElementString("DepthStartWaterTable", CStr(DepthStartWaterTable))
            If SPT_Describe IsNot Nothing Then w.WriteElementString("SPT_DESCRIBE", CStr(SPT_Describe))
            If SPT_TYPE IsNot Nothing Then w.WriteElementString("SPT_TYPE", CStr(SPT_TYPE))
            If FigureName IsNot Nothing Then w.WriteElementString("FigureName", CStr(FigureName))

            ' Slot 0 is written too, with its list index as ID, so ReadXML rebuilds the same slots
            ' without adding its own placeholder.
            For I = 0 To MyLayers.Count - 1
                MyLayers(I).WriteToXML(w, I)
            Next
            Dim P As Integer = -1
            For Each S In Samples
                P += 1
                S.WriteToXML(w, P)
            Next
            P = -1
            For Each G In GeoUnits
                P += 1
                G.WriteToXML(w, P)
            Next
            P = -1
            ' Remarks are always wrapped in one "Remarks" element, even when there are none.
            w.WriteStartElement("Remarks") : w.WriteAttributeString("ID", "ALL")
            For Each R In Remarks
                P += 1
                R.WriteToXML(w, P)
            Next
            w.WriteEndElement() 'remarks

            If Piezometer IsNot Nothing Then
                Dim PZ As MOD_PiezometerInstall.PiezometerInstall = Piezometer
                PZ.WriteToXML(w, "Piezometer")
            End If

            P = -1
            For Each A In LogNotes
                P += 1
                A.WriteToXML(w, P)
            Next

            w.WriteEndElement() ' boring
        End Sub
        ''' <summary>
        ''' Number holds Count - 1, the count without slot 0. Any Nothing entry is replaced in the
        ''' caller's list by a default boring before writing.
        ''' </summary>
        Public Shared Sub WriteBoringsToXML(ByRef X As XmlWriter, ByRef B As List(Of Boring), ByRef ID As String)
            X.WriteStartElement("Borings")
            X.WriteAttributeString("ID", ID)
            Dim Ids As Integer = B.Count - 1
            X.WriteElementString("Number", Ids)

            X.WriteElementString("NextItemTagCounter", NextItemTagCounter)
            For I = 0 To Ids
                If B(I) Is Nothing Then B(I) = New Boring(False)
                B(I).WriteToXML(X, I)
            Next
            X.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears B and appends borings in document order, so the placeholder written at slot 0
        ''' lands at slot 0 again. The tag counter is restored when its element is met, and the
        ''' writer puts it before the borings, so new tags continue from the saved count.
        ''' </summary>
        Public Shared Sub ReadBoringsFromXML(ByRef XL As XmlNode, ByRef B As List(Of Boring))
            Dim I As Integer, N As Integer
            B.Clear()

            For Each X As XmlNode In XL.ChildNodes
                Select Case X.LocalName
                    Case "Number"
                        N = CInt(X.InnerText)
                    Case "NextItemTagCounter" : NextItemTagCounter = CInt(X.InnerText)
                    Case "Boring"
                        I = CInt(X.Attributes("ID").InnerText)
                        Dim Bn As New Boring(False)
                        Bn.ReadXML(X.ChildNodes)
                        ' ReadXML never sets TAG, so each loaded boring gets a new tag here.
                        If Bn.TAG = "" Then Bn.TAG = GetNextTag()
                        B.Add(Bn)
                    Case Else
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Same as ReadXmlGeobase, except no placeholder is added first, because the writer stores
        ''' slot 0 as a layer element; "Name" and "Layer" are also accepted as element names.
        ''' </summary>
        Public Sub ReadXML(ByRef x1 As XmlNodeList)
            MyLayers.Clear()
            Samples.Clear()
            GeoUnits.Clear()
            Remarks.Clear()
            LogNotes.Clear()

            For Each X As XmlNode In x1
                Select Case X.LocalName
                    Case "NAME" : Name = X.InnerText
                    Case "Name" : Name = X.InnerText

                    Case "BackColor" : Dim c As Integer = CInt(X.InnerText) : BackColor = Color.FromArgb(c)
                    Case "CheckedBy" : CheckedBy = X.InnerText
                    Case "Contractor" : Contractor = X.InnerText
                    Case "DataBaseID" : DataBaseID = CInt(X.InnerText)
                    Case "DateCompleted" : Dim d As Double = X.InnerText : DateCompleted = Date.FromOADate(d)
                    Case "DateStarted" : Dim d As Double = X.InnerText : DateStarted = Date.FromOADate(d)
                    Case "DrillMethod" : DrillMethod = X.InnerText
                    Case "FrontColor" : Dim c As Integer = CInt(X.InnerText) : FrontColor = Color.FromArgb(c)
                    Case "HoleSize" : HoleSize = CDbl(X.InnerText)
                    Case "Latitude" : Latitude = CDbl(X.InnerText)
                    Case "Longitude" : Longitude = CDbl(X.InnerText)
                    Case "LoggedBy" : LoggedBy = X.InnerText
                    Case "Notes" : Notes = X.InnerText
                    Case "ProjectID" : ProjectID = CInt(X.InnerText)
                    Case "SPTindex" : SPTindex = CInt(X.InnerText)

                    Case "Style" : Style = CInt(X.InnerText)
                    Case "TotalDepth" : TotalDepth = X.InnerText
                    Case "X" : Me.X = CDbl(X.InnerText)
                    Case "Y" : Y = CDbl(X.InnerText)
                    Case "Z" : Z = CDbl(X.InnerText)
                    Case "DepthWaterTable" : DepthWaterTable = X.InnerText
                    Case "DepthStartWaterTable" : DepthStartWaterTable = X.InnerText
                    Case "TemplateTag" : TemplateTag = X.InnerText

                    Case "SoilLayer", "Layer"
                        Dim w As New SoilLayer
                        w.ReadXML(X.ChildNodes)
                        MyLayers.Add(w)
                    Case "BoreholeSample"
                        Dim W As New MOD_BoreholeSample.BoreHoleSample
                        W.ReadFromXML(X.ChildNodes)
                        Samples.Add(W)
                    Case "GeologicalUnit"
                        Dim W As New MOD_GeologicalUnit.GeologicalUnit
                        W.ReadXML(X.ChildNodes)
                        GeoUnits.Add(W)
                    Case "Remarks"
                        For Each xC As XmlNode In X.ChildNodes
                            Select Case xC.LocalName
                                Case "GeoNote"
                                    Dim R As New MOD_GeologicalUnit.GeoNote
                                    R.ReadXML(xC.ChildNodes)
                                    Remarks.Add(R)
                            End Select
                        Next
                    Case "SPT_DESCRIBE" : SPT_Describe = X.InnerText
                    Case "SPT_TYPE" : SPT_TYPE = X.InnerText
                    Case "PiezometerInstall"
                        Dim w As New MOD_PiezometerInstall.PiezometerInstall
                        w.ReadXML(X.ChildNodes)
                        Piezometer = w

                    Case "FigureName"
                        FigureName = X.InnerText
                    Case "AdaptableNote"
                        Dim A As New MOD_AdaptableNote.AdaptableNote
                        A.ReadFromXML(X.ChildNodes)
                        If A IsNot Nothing Then
                            LogNotes.Add(A)
                        End If
                End Select

            Next
            ' With no layer elements, the placeholder is added so Nlayers() is 0 rather than -1.
            If MyLayers.Count = 0 Then MyLayers.Add(New SoilLayer)

        End Sub
        ''' <summary>
        ''' Splits clay layers thicker than DIV into thinner layers with the same soil, Ko and OCR;
        ''' DIV of zero or less does nothing. The bottom layer is measured down to BOTmodel, and new
        ''' tops every DIV below its top, while above BOTmodel, are appended at the end. A clay top
        ''' of 20 with BOTmodel 0 and DIV 6 adds tops 14, 8 and 2.
        ''' </summary>
        Public Sub SplitClayLayers(ByRef DIV As Double, ByRef BOTmodel As Double, ByRef SL As List(Of MODsoils.Soil))
            If DIV <= 0 Then Exit Sub
            Dim NLMAX = MyLayers.Count - 1

            Dim ELval As Double = BOTmodel
            Dim JuLast As Integer
            Dim ju As Integer

            'bottom layer 
            ju = NLMAX
            If SL(MyLayers(ju).LayerIndx).SoilType = 1 Then 'only subdivide clays
                If MyLayers(ju).EL - BOTmodel > DIV Then
                    Dim L = MyLayers(ju)
                    ' Only the first new top is rounded to 3 decimals; later ones subtract DIV
                    ' from it.
                    Dim elnow As Double = Math.Round(MyLayers(ju).EL - DIV, 3)
                    While elnow > BOTmodel
                        Dim XX As New SoilLayer With {.EL = elnow, .Ko = L.Ko, .OCR = L.OCR, .LayerIndx = L.LayerIndx}
                        MyLayers.Add(XX)
                        elnow -= DIV
                    End While
                End If
            End If
            '----insert new layers. pevious layer is to he INSERTED BEFORE next layer 
            If NLMAX > 1 Then
                ' Runs upward from the second-lowest original layer. Inserts go below layer ju, so
                ' the indices of layers above, still to be processed, do not shift. Layers
                ' appended for the bottom layer sit past NLMAX and are not revisited.
                For ju = NLMAX - 1 To 1 Step -1
                    If SL(MyLayers(ju).LayerIndx).SoilType = 1 Then 'add layers only to Clay layers
                        JuLast = ju + 1
                        ELval = MyLayers(JuLast).EL
                        If MyLayers(ju).EL - ELval > DIV Then
                            Dim L = MyLayers(ju)
                            ' The span down to the next top is cut into Nnew equal parts of DZ,
                            ' and Nnew - 1 tops are inserted at JuLast. Each is higher than the
                            ' last, so inserting at the same position keeps tops descending. A
                            ' clay top of 20 over a next top of 10 with DIV 4 gives Nnew 3 and DZ
                            ' 3.333, ending as 20, 16.667, 13.333, 10.
                            Dim Nnew As Integer = CInt(Int((MyLayers(ju).EL - ELval) / DIV) + 1)
                            Dim DZ As Double = (MyLayers(ju).EL - ELval) / Nnew

                            ELval += DZ
                            For A = 1 To Nnew - 1
                                Dim XX As New SoilLayer With {.EL = ELval, .Ko = L.Ko, .OCR = L.OCR, .LayerIndx = L.LayerIndx}
                                MyLayers.Insert(JuLast, XX)
                                ELval += DZ
                            Next
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <param name="groundSurfaceElevation">elevation of ground Un deformed </param>
        Public Function GenerateLayerAwareSearchElevations(ByVal groundSurfaceElevation As Double, ByVal targetDepthBelowGround As Double) As List(Of Double)
            ' Returns elevations from 0.5 below groundSurfaceElevation down to
            ' targetDepthBelowGround below it, highest first. For each layer overlapping that
            ' window it adds the layer top and bottom when inside, the midpoint of the overlapped
            ' part when over 1.0 thick, and the quarter points when over 5.0. Ground 100, depth 20
            ' and tops 100, 90 give 99.5, 97.125, 94.75, 92.375, 90, 87.5, 85, 82.5, 80. A failing
            ' layer is skipped; a failure outside the loop returns only the window's top and
            ' bottom.
            Dim proposedElevations As New List(Of Double)
            Try
                Dim targetBottomEL As Double = groundSurfaceElevation - targetDepthBelowGround
                Dim targetTopEL As Double = groundSurfaceElevation - 0.5
                proposedElevations.Add(targetTopEL)
                For indx = 1 To MyLayers.Count - 1
                    Try
                        Dim layer = MyLayers(indx)
                        Dim layerTopEL As Double = layer.EL

                        Dim layerBottomEL As Double

                        ' A layer's bottom is the next layer's top. The last layer has none, so
                        ' its bottom is taken as 10 below its top or the window bottom, whichever
                        ' is lower.
                        If indx < MyLayers.Count - 1 Then
                            layerBottomEL = MyLayers(indx + 1).EL
                        Else
                            'NO data for bottom points use 10 below the 
                            layerBottomEL = Math.Min(targetBottomEL, layerTopEL - 10)
                        End If

                        ' Tests whether the layer span overlaps the window; the clipped span sets
                        ' the height used below.
                        If layerTopEL >= targetBottomEL AndAlso layerBottomEL <= targetTopEL Then

                            Dim layerTopV As Double = Math.Min(layerTopEL, targetTopEL)     ' Top of the layer within target depth
                            Dim layerBottomV As Double = Math.Max(layerBottomEL, targetBottomEL) ' Bottom of the layer within target depth
                            Dim layerHeight As Double = layerTopV - layerBottomV

                            If layerTopEL <= targetTopEL AndAlso layerTopEL >= targetBottomEL Then
                                If Not proposedElevations.Contains(layerTopEL) Then proposedElevations.Add(layerTopEL)
                            End If
                            ' Add the midpoint if the layer height is significant
                            If layerHeight > 1.0 Then
                                Dim midpoint As Double = (layerTopV + layerBottomV) / 2
                                If Not proposedElevations.Contains(midpoint) Then proposedElevations.Add(midpoint)

                                If layerHeight > 5.0 Then
                                    Dim aboveMidpoint As Double = layerTopV - (layerHeight * 0.25)
                                    Dim belowMidpoint As Double = layerTopV - (layerHeight * 0.75)
                                    If Not proposedElevations.Contains(aboveMidpoint) Then proposedElevations.Add(aboveMidpoint)
                                    If Not proposedElevations.Contains(belowMidpoint) Then proposedElevations.Add(belowMidpoint)

                                End If
                            End If

                            ' Add the bottom elevation if within the target range
                            If layerBottomEL <= targetTopEL AndAlso layerBottomEL >= targetBottomEL Then
                                If Not proposedElevations.Contains(layerBottomEL) Then proposedElevations.Add(layerBottomEL)
                            End If
                        End If

                    Catch ex As Exception

                    End Try
                Next

                If Not proposedElevations.Contains(targetBottomEL) Then
                    proposedElevations.Add(targetBottomEL)
                End If

                ' Sort the elevations from highest to lowest

                proposedElevations.Sort(
            Function(a As Double, b As Double)
                ' Comparing b to a sorts from highest to lowest.
                Return b.CompareTo(a)
            End Function)

                ' Keeps the first of any exactly equal values.
                Dim uniqueElevations As List(Of Double) = New List(Of Double)
                For Each c In proposedElevations
                    If Not uniqueElevations.Contains(c) Then uniqueElevations.Add(c)
                Next
                Return uniqueElevations

            Catch ex As Exception
                proposedElevations.Clear()
                proposedElevations.Add(groundSurfaceElevation - 0.5)
                proposedElevations.Add(groundSurfaceElevation - targetDepthBelowGround)
                Return proposedElevations
            End Try

        End Function
    End Class

    ''' <summary>
    ''' One layer entry: EL is the layer's top elevation and LayerIndx the index into the soil list,
    ''' with the layer's OCR and Ko.
    ''' </summary>
    Public Class SoilLayer
        Public EL As Double
        Public LayerIndx As Integer
        Public OCR As Double
        Public Ko As Double
        Sub New()

        End Sub
        ''' <summary>
        ''' Copies the four fields into S2, creating it when Nothing; the sorts use this to swap
        ''' layers by value.
        ''' </summary>
        Public Sub Copy(ByRef S2 As SoilLayer)
            If S2 Is Nothing Then S2 = New SoilLayer
            S2.EL = EL
            S2.LayerIndx = LayerIndx
            S2.Ko = Ko
            S2.OCR = OCR
        End Sub
        ''' <summary>
        ''' Callers pass the integer list index as ID, converted implicitly to text.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("SoilLayer")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("EL", EL)
            w.WriteElementString("LayerIndx", LayerIndx)
            w.WriteElementString("OCR", OCR)
            w.WriteElementString("Ko", Ko)

            w.WriteEndElement() 'soilLayer
        End Sub
        ''' <summary>
        ''' Elements not present keep their current values, which are 0 for a new layer; "Layers" is
        ''' accepted as another name for the soil index.
        ''' </summary>
        Public Sub ReadXML(ByRef x1 As XmlNodeList)
            For Each X As XmlNode In x1
                Select Case X.LocalName
                    Case "EL" : EL = CDbl(X.InnerText)
                    Case "LayerIndx", "Layers" : LayerIndx = CInt(X.InnerText)
                    Case "OCR" : OCR = CDbl(X.InnerText)
                    Case "Ko" : Ko = CDbl(X.InnerText)
                End Select
            Next
        End Sub
    End Class
End Module
End Namespace
