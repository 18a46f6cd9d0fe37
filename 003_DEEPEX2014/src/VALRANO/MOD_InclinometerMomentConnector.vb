' Links inclinometer readings to wall design sections and turns each reading into a bending-moment
' profile, then draws those profiles and saves their settings to XML. For each fit, the chosen
' reading's displacement column is copied into dx and converted into project length units in
' dx_fit. Its curvature along the elevations in z is scaled by EI to give M. The batch computation
' runs ComputeMomentsForProject, ComputeMoments, ComputeMomentsFromReading, PassDXtoDXfitted and
' CalculateFittedDxAndMoments in that order, and the shared Draw_* routines then read the stored
' extremes to pick one drawing scale for every profile. DisplacementResultPoint holds predicted
' displacement points, whose extremes come only from SetMaxMinPredictedDX.
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_RC_Slab
Imports System.Xml
Imports DEEPEX2014

Namespace DEEPEX2014
''' <summary>
''' Module-level graph settings live here, so every InclinometerMomentResult draws its displacement
''' series with the same shared styles.
''' </summary>
Public Module MOD_InclinometerMomentConnector
    ''' <summary>
    ''' Style for raw inclinometer displacements, used by Draw_Displacement.
    ''' SetDataGraphSettingsForINCL configures it only when the caller passes it in as INCL1.
    ''' </summary>
    Public InclDeflectionGraphSetting As MODgraphs.DataSeriesSettings
    Public InclDeflectionGraphSettingFitted As MODgraphs.DataSeriesSettings
    Public InclDeflectionGraphSettingPredicted As MODgraphs.DataSeriesSettings

    ''' <summary>
    ''' One inclinometer-to-wall fit: input settings such as INCL_ID, DY, dx_offset,
    ''' TYPE_INPUT_GRAPH and EI, plus the lists and extremes computed from the chosen reading. z,
    ''' dx, dx_fit and M are indexed in step, one entry per reading depth.
    ''' </summary>
    Public Class InclinometerMomentResult
        Public X As Double
        Public INCL_ID As String
        Public INCL_NAME As String
        Public SITE_ID As String
        Public FOLDER_LOCATION As String
        Public ReportOnRotatedAxis As Boolean
        Public RotatedAxis As Double
        Public MyDate As DateTime
        Public DY As Double
        ''' <summary>
        ''' The Shared flags below belong to the class, not to one fit. Each instance writes them to
        ''' XML, and reading any instance overwrites them for all instances, so the last element
        ''' read wins.
        ''' </summary>
        Public Shared Calculate As Boolean
        Public Shared ShowDX As Boolean
        Public Shared ShowDXstage As Boolean
        Public Shared ShowDXfitted As Boolean
        Public Shared ShowDXpredicted As Boolean
        Public Shared ShowM As Boolean
        Public Shared ShowMstage As Boolean
        ''' <summary>
        ''' Selects which reading column fills dx in ComputeMomentsFromReading: 0 or 100 picks CumA,
        ''' 101 picks CumB and 1 picks RotA. Any other value leaves dx empty.
        ''' </summary>
        Public TYPE_INPUT_GRAPH As Integer = 100
        Public z As New List(Of Double) 'Elvation
        Public dx As New List(Of Double)
        Public dx_fit As New List(Of Double)
        ''' <summary>
        ''' Added to every dx value before the unit conversion, so it is expressed in the
        ''' inclinometer's own units (mm or in), not in project units.
        ''' </summary>
        Public dx_offset As Double

        ''' <summary>
        ''' Predicted profile, drawn by Draw_DisplacementPredicted: v.X is the displacement and PT.Z
        ''' the elevation. Its extremes are only refreshed by SetMaxMinPredictedDX.
        ''' </summary>
        Public dx_predicted As New List(Of DisplacementResultPoint)
        ''' <summary>
        ''' Bending stiffness multiplied onto the curvature in CalculateFittedDxAndMoments. With EI
        ''' = 0, every moment and both moment extremes come out as zero.
        ''' </summary>
        Public EI As Double
        Public M As New List(Of Double)
        Public Mmax As Double
        Public Mmin As Double

        Public DxMin As Double
        Public DXmax As Double

        Public DxMinPredicted As Double
        Public DxMaxPredicted As Double
        ''' <summary>
        ''' Passed as the spacing argument when the moment graph is drawn. The displacement graphs
        ''' pass 1 there instead.
        ''' </summary>
        Public S As Double 'Spacing
        Public WallTag As String
        Public WallIndex As Integer
        Public Shared ScaleMoment As Double

        Public EquationFit As Integer = Equation_Cubic
        Public Const Equation_Cubic As Integer = 0
        Public Const Equation_Squarte As Integer = 1
        Public FittingPoints As Integer = 5

        ''' <summary>
        ''' Returns an empty list, not Nothing, when L is Nothing. Each item is copied with Clone's
        ''' default, so only settings are copied and the computed lists and extremes start empty in
        ''' the copies.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of DEEPEX2014.MOD_InclinometerMomentConnector.InclinometerMomentResult)) As List(Of InclinometerMomentResult)
            Dim NewL As New List(Of InclinometerMomentResult)
            If L Is Nothing Then Return NewL
            For Each C In L
                NewL.Add(C.Clone)
            Next
            Return NewL
        End Function
        ''' <summary>
        ''' Scalar settings are always copied. The computed lists and extremes are copied only when
        ''' CloneResults is True. MyDate, DxMinPredicted and DxMaxPredicted are not copied either
        ''' way.
        ''' </summary>
        Public Function Clone(Optional CloneResults As Boolean = False) As InclinometerMomentResult
            Dim Cln As New InclinometerMomentResult
            Cln.X = X
            Cln.INCL_ID = INCL_ID
            Cln.INCL_NAME = INCL_NAME
            Cln.SITE_ID = SITE_ID
            Cln.FOLDER_LOCATION = FOLDER_LOCATION
            Cln.ReportOnRotatedAxis = ReportOnRotatedAxis
            Cln.RotatedAxis = RotatedAxis
            Cln.DY = DY
            Cln.dx_offset = dx_offset
            Cln.TYPE_INPUT_GRAPH = TYPE_INPUT_GRAPH
            Cln.EI = EI
            Cln.S = S
            Cln.WallIndex = WallIndex
            Cln.WallTag = WallTag
            Cln.EquationFit = EquationFit
            Cln.FittingPoints = FittingPoints

            'RESULTS HERE BELOW In CLN
            If CloneResults Then
                ' AddRange copies the list contents into the clone's own new lists, so clearing or
                ' refilling the clone's lists leaves this instance untouched.
                Cln.dx.AddRange(dx)
                Cln.dx_fit.AddRange(dx_fit)
                Cln.M.AddRange(M)
                Cln.z.AddRange(z)
                Cln.Mmax = Mmax
                Cln.Mmin = Mmin
                Cln.DxMin = DxMin
                Cln.DXmax = DXmax

                ' Uses DisplacementResultPoint.CloneList, which returns Nothing for a Nothing
                ' source, so the clone can end up with no predicted list at all.
                Cln.dx_predicted = DisplacementResultPoint.CloneList(dx_predicted)
            End If

            Return Cln
        End Function
        ''' <summary>
        ''' Recomputes every moment fit of the project for the reading valid at DrawDate. Sections
        ''' with LinkToDesignSection set are skipped.
        ''' </summary>
        Public Shared Sub ComputeMomentsForProject(ByRef DrawDate As DateTime, ByRef MyS As MOD_InclinoViewer.Saite, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            For Each DS In P3.DesignSections
                If DS.LinkToDesignSection = False Then
                    For Each CM In DS.InclinoMomentFits
                        ' Each fit runs in its own Try, so an exception in one fit is discarded
                        ' and the remaining fits are still computed.
                        Try
                            CM.ComputeMoments(DrawDate, MyS, P3.GeneralInfo)
                        Catch ex As Exception

                        End Try
                    Next
                End If
            Next
        End Sub
        ''' <summary>
        ''' Finds the inclinometer whose MyID equals INCL_ID and computes from it. If none matches,
        ''' z, dx, dx_fit and M stay cleared while the old extremes and MyDate remain as they were.
        ''' </summary>
        Public Sub ComputeMoments(ByRef DrawDate As DateTime, ByRef MyS As MOD_InclinoViewer.Saite, ByRef MyI As MODprojectInfo.ProjectInformation)
            z.Clear()
            dx.Clear()
            dx_fit.Clear()
            M.Clear()
            For Each C In MyS.Inclinometers
                If C.MyID = INCL_ID Then
                    Try
                        ' Passes the site's UnitsDx as the inclinometer unit code used by
                        ' PassDXtoDXfitted. Exceptions are discarded here as well.
                        ComputeMomentsFromReading(DrawDate, C, MyS.UnitsDx, MyI)
                    Catch ex As Exception

                    End Try
                    ' Stops at the first match, so a duplicate MyID further down the list is never
                    ' used.
                    Exit For
                End If
            Next
        End Sub
        ''' <summary>
        ''' Fills z and dx from the last reading valid at DrawDate, then converts and derives
        ''' moments. The extremes are reset to zero first, so an early exit leaves zero extremes and
        ''' empty lists.
        ''' </summary>
        Public Sub ComputeMomentsFromReading(ByRef DrawDate As DateTime, ByRef iN1 As MOD_InclinoViewer.Inclino, ByRef InclUnitSystem As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
            z.Clear()
            dx.Clear()
            dx_fit.Clear()
            M.Clear()
            Mmax = 0
            Mmin = 0
            DxMin = 0
            DXmax = 0
            If iN1.Readings Is Nothing = False Then
                Dim b = iN1.ReturnLastValidReadingIndex(DrawDate)
                ' A negative index means no reading is valid at DrawDate. The sub then returns
                ' before fitting, so dx_fit and M stay empty.
                If b < 0 Then Exit Sub
                MyDate = iN1.Readings(b).MyDate
                z.AddRange(iN1.Readings(b).EL)
                ' DY shifts every elevation by the same amount, e.g. EL 0, -1, -2 with DY = 10
                ' gives z = 10, 9, 8.
                If DY <> 0 Then Mod_Math.ListAddVal(z, DY)
                ' Equation_Cubic equals 0, so that case matches TYPE_INPUT_GRAPH 0 as well as 100.
                Select Case TYPE_INPUT_GRAPH
                    Case InclinometerMomentResult.Equation_Cubic, 100
                        dx.AddRange(iN1.Readings(b).CumA)
                    Case 101
                        dx.AddRange(iN1.Readings(b).CumB)
                    Case 1
                        dx.AddRange(iN1.Readings(b).RotA)
                End Select
            End If

            ' Also runs when Readings is Nothing. In that case dx is empty, so dx_fit and M end up
            ' empty and every extreme is taken over an empty list.
            PassDXtoDXfitted(InclUnitSystem, MyI) 'Sets dx_Fit Proportional to our system
            CalculateFittedDxAndMoments()

        End Sub
        ''' <summary>
        ''' Rebuilds dx_fit from dx in project length units: ft for UnitSystem 1, m otherwise. Unit
        ''' code 2 means millimetres, and any other code is read as inches.
        ''' </summary>
        Public Sub PassDXtoDXfitted(ByRef InclUnitSystem As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
            dx_fit.Clear() 'Displacement in the main system
            dx_fit.AddRange(dx) 'equal dx from Inclinometer
            ' The offset is added before scaling, e.g. a 10 mm reading with a 2 mm offset becomes
            ' 12 mm and then 0.012 m.
            If dx_offset <> 0 Then Mod_Math.ListAddVal(dx_fit, dx_offset)
            Dim MultHere As Double
            ' Example: 25 mm becomes 0.025 m in a metric project, or 0.025 × 3.2808 ≈ 0.082 ft in
            ' an imperial one.
            If InclUnitSystem = 2 Then 'Inclinometer is in mm
                MultHere = (1 / 1000) 'From mm => m
                If MyI.UnitSystem = 1 Then
                    MultHere = MultHere * 3.280839895013123 'Makes it [ft] IF IN IMPERIAL SYSTEM!
                End If
            Else
                ' Example: 1.2 in becomes 0.1 ft in an imperial project, or 0.1 × 0.3048 = 0.03048
                ' m otherwise.
                MultHere = (1 / 12) '[in]
                If MyI.UnitSystem > 1 Then
                    MultHere = MultHere * 0.3048
                    'Makes it [m] IF NOT IN IMPERIAL SYSTEM!
                End If
            End If
            Mod_Math.ListMultiplyByVal(dx_fit, MultHere)
        End Sub
        ''' <summary>
        ''' Must follow PassDXtoDXfitted, because curvature is taken from dx_fit, which is already
        ''' in project units, against the same z.
        ''' </summary>
        Public Sub CalculateFittedDxAndMoments()
            ' Replaces M with a new list, so references to the old M list held elsewhere keep the
            ' previous values.
            M = InclinationFitting.CalculateCurvature(z, dx_fit)
            Mod_Math.ListMultiplyByVal(M, EI)
            Mmax = Mod_Math.List_FindMAX(M) 'in kN cm or in kN in
            Mmin = Mod_Math.List_FindMIN(M) 'in kN cm or in kN in
            ' The displacement extremes come from the raw dx in inclinometer units, not from
            ' dx_fit. The Draw_Displacements routines scale with these values.
            DxMin = Mod_Math.List_FindMIN(dx)
            DXmax = Mod_Math.List_FindMAX(dx)
        End Sub

        ''' <summary>
        ''' Writes a wrapper element with the given id and one child per item, numbered from 0.
        ''' WriteToXML is called without WriteResults, so only settings are saved, not computed
        ''' lists.
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef w As XmlWriter, ByRef L As List(Of InclinometerMomentResult), ByRef ID As String, Optional ByRef GENNAME As String = "InclinometerMomentResult")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("id", ID)
            Dim I As Integer = -1
            For Each M As InclinometerMomentResult In L
                I = I + 1
                M.WriteToXML(w, I)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L first, then rebuilds it only from child elements named
        ''' InclinometerMomentResult. Other element names are ignored.
        ''' </summary>
        Public Shared Sub ReadXMLList(ByRef wl As XmlNodeList, ByRef L As List(Of InclinometerMomentResult))
            L.Clear()
            For Each wn As XmlNode In wl
                Select Case wn.LocalName
                    Case "InclinometerMomentResult"
                        Dim MM As New InclinometerMomentResult
                        MM.ReadXML(wn.ChildNodes)
                        L.Add(MM)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes the settings and the Shared flags. MyDate is written as an OLE Automation date
        ''' number. Non-string values go through Visual Basic's implicit conversion to text.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef MyID As String, Optional WriteResults As Boolean = False)
            w.WriteStartElement("InclinometerMomentResult")
            w.WriteAttributeString("id", MyID)
            w.WriteElementString("INCL_ID", INCL_ID)
            w.WriteElementString("INCL_NAME", INCL_NAME)
            w.WriteElementString("SITE_ID", SITE_ID)
            w.WriteElementString("MyDate", MyDate.ToOADate)
            w.WriteElementString("FOLDER_LOCATION", FOLDER_LOCATION)
            w.WriteElementString("ReportOnRotatedAxis", ReportOnRotatedAxis)
            w.WriteElementString("RotatedAxis", RotatedAxis)
            w.WriteElementString("DY", DY)
            w.WriteElementString("X", X)
            w.WriteElementString("Calculate", Calculate)
            w.WriteElementString("ShowDX", ShowDX)
            w.WriteElementString("ShowDXstage", ShowDXstage)
            w.WriteElementString("ShowDXfitted", ShowDXfitted)
            w.WriteElementString("ShowM", ShowM)
            w.WriteElementString("ShowMstage", ShowMstage)
            w.WriteElementString("EI", EI)
            w.WriteElementString("WallIndex", WallIndex)
            w.WriteElementString("WallTag", WallTag)
            w.WriteElementString("S", S)
            w.WriteElementString("dx_offset", dx_offset)
            w.WriteElementString("TYPE_INPUT_GRAPH", TYPE_INPUT_GRAPH)
            w.WriteElementString("EquationFit", EquationFit)
            w.WriteElementString("FittingPoints", FittingPoints)
            ' Results are written only on request. The scalar extremes and the z, dx, dx_fit and M
            ' lists additionally require z to be non-Nothing, while the predicted list is written
            ' regardless.
            If WriteResults Then
                If z Is Nothing = False Then
                    w.WriteElementString("Mmax", Mmax)
                    w.WriteElementString("Mmin", Mmin)
                    w.WriteElementString("DXmax", DXmax)
                    w.WriteElementString("DXmin", DxMin)

                    MOD_XML.WriteDoubleListToXML(w, "z", z, "List")
                    MOD_XML.WriteDoubleListToXML(w, "dx", dx, "List")
                    MOD_XML.WriteDoubleListToXML(w, "dx_fit", dx_fit, "List")
                    MOD_XML.WriteDoubleListToXML(w, "M", M, "List")
                End If
                DisplacementResultPoint.WriteXMLlist(w, Me.dx_predicted, "Predicted", "dx_predicted")

            End If
            w.WriteEndElement()
        End Sub



        ''' <summary>
        ''' Assigns only the elements that are present, so missing elements keep their current
        ''' values. Element names not listed are ignored.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            For Each wn As XmlNode In wl
                Select Case wn.LocalName
                    Case "INCL_ID"
                        INCL_ID = wn.InnerText
                    Case "INCL_NAME"
                        INCL_NAME = wn.InnerText
                    Case "SITE_ID"
                        SITE_ID = wn.InnerText
                    Case "MyDate"
                        ' Converts back from the OLE Automation number written by WriteToXML.
                        Dim R8 = CDbl(wn.InnerText)
                        MyDate = Date.FromOADate(R8)
                    Case "FOLDER_LOCATION"
                        FOLDER_LOCATION = wn.InnerText
                    Case "ReportOnRotatedAxis"
                        ReportOnRotatedAxis = CBool(wn.InnerText)
                    Case "RotatedAxis"
                        RotatedAxis = CDbl(wn.InnerText)
                    Case "DY"
                        DY = CDbl(wn.InnerText)
                    Case "X"
                        X = CDbl(wn.InnerText)
                    Case "Calculate"
                        ' These assignments set Shared flags, so reading any instance changes them
                        ' for every InclinometerMomentResult.
                        Calculate = CBool(wn.InnerText)
                    Case "ShowDX"
                        ShowDX = CBool(wn.InnerText)
                    Case "ShowDXstage"
                        ShowDXstage = CBool(wn.InnerText)
                    Case "ShowDXfitted"
                        ShowDXfitted = CBool(wn.InnerText)
                    Case "ShowM"
                        ShowM = CBool(wn.InnerText)
                    Case "ShowMstage"
                        ShowMstage = CBool(wn.InnerText)
                    Case "EI"
                        EI = CDbl(wn.InnerText)
                    Case "WallIndex"
                        WallIndex = CInt(wn.InnerText)
                    Case "WallTag"
                        WallTag = CStr(wn.InnerText)
                    Case "S"
                        S = CDbl(wn.InnerText)
                    Case "dx_offset"
                        dx_offset = CDbl(wn.InnerText)
                    Case "TYPE_INPUT_GRAPH"
                        TYPE_INPUT_GRAPH = CInt(wn.InnerText)
                    Case "EquationFit"
                        EquationFit = CInt(wn.InnerText)
                    Case "FittingPoints"
                        FittingPoints = CInt(wn.InnerText)
                    Case "z"
                        MOD_XML.ReadDoubleListFromXML(wn, z)
                    Case "dx"
                        MOD_XML.ReadDoubleListFromXML(wn, dx)
                    Case "dx_fit"
                        MOD_XML.ReadDoubleListFromXML(wn, dx_fit)
                    Case "M"
                        MOD_XML.ReadDoubleListFromXML(wn, M)
                    Case "Mmax"
                        Mmax = CDbl(wn.InnerText)
                    Case "Mmin"
                        Mmin = CDbl(wn.InnerText)
                    Case "DXmax"
                        DXmax = CDbl(wn.InnerText)
                    Case "DXmin"
                        DxMin = CDbl(wn.InnerText)
                    Case "dx_predicted"
                        ' Passes the existing dx_predicted list to ReadXMLlist, which appends
                        ' rather than clears. Reading into a fit that already holds points
                        ' therefore adds to them.
                        DisplacementResultPoint.ReadXMLlist(wn.ChildNodes, dx_predicted)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Draws every fit's moment profile with one common horizontal scale. A non-zero SCLDraw is
        ''' used as given. The caller's value is never changed because the parameter is ByVal.
        ''' </summary>
        Public Shared Sub Draw_Moments(ByRef g As Drawing.Graphics, ByRef MyG As DEEPEX2014.MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                 ByRef MyFont As System.Drawing.Font, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef L As List(Of InclinometerMomentResult), ByRef GraphWidth As Integer)
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            ' Auto-scaling: the moment range always includes zero, because the extremes start at 0
            ' and are clamped to it again. Example: Mmax values 120 and 80 and Mmin -40 with
            ' GraphWidth 200 give 200 / 160 = 1.25.
            If SCLDraw = 0 Then

                Dim MxMax As Double
                Dim MxMin As Double
                For Each M As InclinometerMomentResult In L
                    MxMax = Math.Max(MxMax, M.Mmax)
                    MxMin = Math.Min(MxMin, M.Mmin)
                Next
                MxMin = Math.Min(MxMin, 0)
                MxMax = Math.Max(MxMax, 0)
                SCLDraw = 1
                ' When every moment is zero the range is empty, and the scale stays 1 rather than
                ' dividing by zero.
                If MxMin <> MxMax Then
                    SCLDraw = GraphWidth / (MxMax - MxMin)
                End If
            End If

            For Each M As InclinometerMomentResult In L
                ' Each fit gets a fresh GraphSetting with CustomLocateZeroX off, so zero-locating
                ' state is not carried from one fit to the next.
                Dim MyGS As New MODgraphs.GraphSetting
                MyGS.CustomLocateZeroX = False
                M.Draw_Moment(g, MyG, SCLDraw, Xo, Yo, MyGS, MyFont, MyI)
            Next

        End Sub
        ''' <summary>
        ''' Draws this fit's M against z using the moment result style at index 9 of
        ''' DrawResultsSettings, with X as the position and S as the spacing.
        ''' </summary>
        Public Sub Draw_Moment(ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                 ByRef MyGS As MODgraphs.GraphSetting, ByRef MyFont As System.Drawing.Font, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim q As Integer
            Dim LineRed As New System.Drawing.Pen(Drawing.Color.Black)
            LineRed.Width = 2

            Dim MyRedBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim BrushBlack As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim ScaleX = MyG.ScaleX
            Dim ScaleY = MyG.ScaleY
            Dim q_Max, q_Min As Integer 'Indexes
            Dim MxMax, MxMin As Double
            Dim Unit1_Textures As String
            Dim MyBrushText As New Drawing.SolidBrush(Drawing.Color.Blue)

            Dim Nx As Integer = 1

            If MOD_DrawDeepEX2D.Show_MinMax = True Then
                MxMax = 0
                MxMin = 0
                q_Min = 0
                q_Max = 0
                For q = 0 To M.Count - 1 Step 1
                    If M(q) > MxMax Then
                        MxMax = M(q)
                        q_Max = q
                    End If
                    If M(q) < MxMin Then
                        MxMin = M(q)
                        q_Min = q
                    End If
                Next
            End If

            Dim GraphicPath1 As New System.Drawing.Drawing2D.GraphicsPath

            ' The unit label is moment per length, e.g. the project's moment unit over its length
            ' unit.
            Unit1_Textures = MyI.UnitM & "/" & MyI.UnitL
            ' Both arrays are sized from M and z, so z must hold at least M.Count entries for the
            ' copy loop below.
            Dim LsMdim(M.Count - 1, 0) As Double
            Dim LsZDim(z.Count - 1) As Double
            For q = 0 To M.Count - 1
                ' The moment sign is flipped before drawing, so positive M plots on the negative
                ' side of the graph.
                LsMdim(q, 0) = -M(q)
                LsZDim(q) = z(q)
            Next

            Draw_NewSinglePointGraph(g,
                                     0, 'Equation_Moment, 
                                     LsMdim, LsZDim,
                                     S, MyG, MOD_DrawDeepEX2D.DrawResultsSettings(9), SCLDraw,
                                     X, Xo, Yo,
                                     MOD_DrawDeepEX2D.Show_MinMax,
                                     Unit1_Textures,
                                     MOD_DrawDeepEX2D.DrawResultsSettings(9).CustomType,
                                     MOD_DrawDeepEX2D.DrawResultsSettings(9).MyFillBrush,
                                     False, MyGS, Nx, Nothing, Nothing, MyFont)
        End Sub
        ''' <summary>
        ''' Draws every fit's raw displacement profile with a shared scale built from DXmax and
        ''' DxMin, i.e. from raw dx in inclinometer units.
        ''' </summary>
        Public Shared Sub Draw_Displacements(ByRef g As Drawing.Graphics, ByRef MyG As DEEPEX2014.MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                 ByRef MyFont As System.Drawing.Font, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef L As List(Of InclinometerMomentResult), ByRef GraphWidth As Integer)
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            ' Same zero-anchored range as the moment case, e.g. DXmax 12 and DxMin -4 with
            ' GraphWidth 160 give 160 / 16 = 10.
            If SCLDraw = 0 Then

                Dim MxMax As Double
                Dim MxMin As Double
                For Each M As InclinometerMomentResult In L
                    MxMax = Math.Max(MxMax, M.DXmax)
                    MxMin = Math.Min(MxMin, M.DxMin)
                Next
                MxMin = Math.Min(MxMin, 0)
                MxMax = Math.Max(MxMax, 0)
                SCLDraw = 1
                If MxMin <> MxMax Then
                    SCLDraw = GraphWidth / (MxMax - MxMin)
                End If
                'force equality STAGE graphs and Rec Inc DX
                If MOD_TopoPointConnector.TopoPointConnectorDS.ShowResult.Count > 0 Then
                    ' When topographic results are also shown, the scale can only shrink, so both
                    ' graphs share proportions. Example: SCLDraw 2, MxMax 10 and MaxDX 20 give
                    ' Min(2, 1) = 1. If MxMax is at least MaxDX, the scale stays at 2.
                    If MOD_TopoMonitoringDrawing.TopoMonitoringDrawing.MaxDX <> 0 Then
                        SCLDraw = Math.Min(SCLDraw, SCLDraw * MxMax / MOD_TopoMonitoringDrawing.TopoMonitoringDrawing.MaxDX)
                    End If
                End If
            End If

            For Each M As InclinometerMomentResult In L
                Dim MyGS As New MODgraphs.GraphSetting
                MyGS.CustomLocateZeroX = False
                ' Always draws without conversion, so raw dx values are plotted with the shared
                ' scale.
                M.Draw_Displacement(g, MyG, SCLDraw, Xo, Yo, MyGS, MyFont, MyI, False)
            Next

        End Sub

        ''' <summary>
        ''' Draws raw dx against z with the InclDeflectionGraphSetting style at spacing 1. The unit
        ''' label is the project's displacement unit, or mm when UnitSystem is above 1.
        ''' </summary>
        Public Sub Draw_Displacement(ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                                ByRef MyGS As MODgraphs.GraphSetting,
                                ByRef MyFont As System.Drawing.Font, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal OptConvertToUnitSystemUnits As Boolean)
            Dim q As Integer
            Dim LineRed As New System.Drawing.Pen(Drawing.Color.Black)
            LineRed.Width = 2

            Dim MyRedBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim BrushBlack As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim ScaleX = MyG.ScaleX
            Dim ScaleY = MyG.ScaleY
            Dim q_Max, q_Min As Integer 'Indexes
            Dim MxMax, MxMin As Double
            Dim Unit1_Textures As String
            Dim MyBrushText As New Drawing.SolidBrush(Drawing.Color.Blue)

            Unit1_Textures = MyI.UnitD
            If MyI.UnitSystem > 1 Then : Unit1_Textures = "mm" : End If
            Dim Nx As Integer = 1

            If MOD_DrawDeepEX2D.Show_MinMax = True Then
                MxMax = 0
                MxMin = 0
                q_Min = 0
                q_Max = 0
                For q = 0 To dx.Count - 1 Step 1
                    If dx(q) > MxMax Then
                        MxMax = dx(q)
                        q_Max = q
                    End If
                    If dx(q) < MxMin Then
                        MxMin = dx(q)
                        q_Min = q
                    End If
                Next
            End If

            Dim LsMdim(dx.Count - 1, 0) As Double
            Dim LsZDim(z.Count - 1) As Double
            ' A separate copy of the scale, so the conversion branch can change it without
            ' touching SCLDraw.
            Dim SCLDraw1 As Double = SCLDraw
            If OptConvertToUnitSystemUnits = False Then
                For q = 0 To dx.Count - 1
                    LsMdim(q, 0) = dx(q)
                    LsZDim(q) = z(q)
                Next
            Else
                ' Converting multiplies the scale by ConvLD/1000 rather than the values.
                If MyI.UnitSystem > 1 Then
                    Dim MCnv As Double = (1 / 1000) * MyI.ConvLD
                    SCLDraw1 = SCLDraw1 * MCnv
                    For q = 0 To dx.Count - 1
                        LsMdim(q, 0) = dx(q)
                        LsZDim(q) = z(q)
                    Next
                End If
            End If
            Dim GraphicPath1 As New System.Drawing.Drawing2D.GraphicsPath


            ' The X position, the origin and the Show_MinMax flag are handed on to the shared
            ' single-series graph routine, which draws the series.
            Draw_NewSinglePointGraph(g,
                                     0, 'Equation_Moment, 
                                     LsMdim, LsZDim,
                                     1, MyG, InclDeflectionGraphSetting, SCLDraw1,
                                     X, Xo, Yo,
                                     MOD_DrawDeepEX2D.Show_MinMax,
                                     Unit1_Textures,
                                     InclDeflectionGraphSetting.CustomType,
                                     InclDeflectionGraphSetting.MyFillBrush,
                                     False, MyGS, Nx, Nothing, Nothing, MyFont)
        End Sub
        ''' <summary>
        ''' Draws every fit's dx_fit profile. The auto-scale still comes from the raw dx extremes,
        ''' while each instance is drawn with conversion on.
        ''' </summary>
        Public Shared Sub Draw_DisplacementsFitted(ByRef g As Drawing.Graphics, ByRef MyG As DEEPEX2014.MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                 ByRef MyFont As System.Drawing.Font, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef L As List(Of InclinometerMomentResult), ByRef GraphWidth As Integer, OptShowInInchOrMM As Boolean)
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            ' Zero-anchored range as in Draw_Displacements. With all extremes zero, the scale
            ' stays 1.
            If SCLDraw = 0 Then

                Dim MxMax As Double
                Dim MxMin As Double
                For Each M As InclinometerMomentResult In L
                    MxMax = Math.Max(MxMax, M.DXmax)
                    MxMin = Math.Min(MxMin, M.DxMin)
                Next
                MxMin = Math.Min(MxMin, 0)
                MxMax = Math.Max(MxMax, 0)
                SCLDraw = 1
                If MxMin <> MxMax Then
                    SCLDraw = GraphWidth / (MxMax - MxMin)
                End If
            End If
            For Each M As InclinometerMomentResult In L
                Dim MyGS As New MODgraphs.GraphSetting
                MyGS.CustomLocateZeroX = False
                ' OptShowInInchOrMM is passed through as OptConvertToInchOrMM.
                M.Draw_DisplacementFitted(g, MyG, SCLDraw, Xo, Yo, MyGS, MyFont, MyI, True, OptShowInInchOrMM)
            Next

        End Sub

        ''' <summary>
        ''' Draws dx_fit against z in the Fitted style. Without conversion the values stay in
        ''' project length units. With conversion they are multiplied by ConvLD, or by 1000 for
        ''' millimetres in a project with UnitSystem above 1.
        ''' </summary>
        Public Sub Draw_DisplacementFitted(ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                         ByRef MyGS As MODgraphs.GraphSetting,
                         ByRef MyFont As System.Drawing.Font, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal OptConvertToUnitSystemUnits As Boolean, ByVal OptConvertToInchOrMM As Boolean)
            Dim q As Integer
            Dim LineRed As New System.Drawing.Pen(Drawing.Color.Black)
            LineRed.Width = 2

            Dim MyRedBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim BrushBlack As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim ScaleX = MyG.ScaleX
            Dim ScaleY = MyG.ScaleY
            Dim q_Max, q_Min As Integer 'Indexes
            Dim MxMax, MxMin As Double
            Dim Unit1_Textures As String
            Dim MyBrushText As New Drawing.SolidBrush(Drawing.Color.Blue)

            ' The label follows the conversion choice: the length unit, or "m" when UnitSystem is
            ' above 1. Converting switches it to the displacement unit, and the millimetre option
            ' further below overrides that with "mm".
            Unit1_Textures = MyI.UnitL
            If MyI.UnitSystem > 1 Then : Unit1_Textures = "m" : End If
            If OptConvertToUnitSystemUnits = True Then : Unit1_Textures = MyI.UnitD : End If
            Dim Nx As Integer = 1

            If MOD_DrawDeepEX2D.Show_MinMax = True Then
                MxMax = 0
                MxMin = 0
                q_Min = 0
                q_Max = 0
                For q = 0 To dx_fit.Count - 1 Step 1
                    If dx_fit(q) > MxMax Then
                        MxMax = dx_fit(q)
                        q_Max = q
                    End If
                    If dx_fit(q) < MxMin Then
                        MxMin = dx_fit(q)
                        q_Min = q
                    End If
                Next
            End If

            ' Sized from dx while filled from dx_fit. PassDXtoDXfitted makes the two the same
            ' length, so dx_fit must come from it or hold no more entries than dx.
            Dim LsMdim(dx.Count - 1, 0) As Double
            Dim LsZDim(z.Count - 1) As Double

            If OptConvertToUnitSystemUnits = False Then
                For q = 0 To dx_fit.Count - 1
                    LsMdim(q, 0) = dx_fit(q)
                    LsZDim(q) = z(q)
                Next
            Else
                Dim MultHere As Double = MyI.ConvLD
                If OptConvertToInchOrMM Then
                    If MyI.UnitSystem > 1 Then
                        Unit1_Textures = "mm"
                        ' Example: a fitted value of 0.025 m is drawn as 25 with the label "mm".
                        MultHere = 1000
                    End If
                End If
                For q = 0 To dx_fit.Count - 1
                    LsMdim(q, 0) = dx_fit(q) * MultHere
                    LsZDim(q) = z(q)
                Next
            End If
            Dim GraphicPath1 As New System.Drawing.Drawing2D.GraphicsPath


            ' Spacing 1 and the Fitted style are used. The scale passed in is not adjusted here,
            ' unlike in Draw_Displacement.
            Draw_NewSinglePointGraph(g,
                                     0, 'Equation_Moment, 
                                     LsMdim, LsZDim,
                                     1, MyG, InclDeflectionGraphSettingFitted, SCLDraw,
                                     X, Xo, Yo,
                                     MOD_DrawDeepEX2D.Show_MinMax,
                                     Unit1_Textures,
                                     InclDeflectionGraphSettingFitted.CustomType,
                                     InclDeflectionGraphSettingFitted.MyFillBrush,
                                     False, MyGS, Nx, Nothing, Nothing, MyFont)
        End Sub

        ''' <summary>
        ''' Draws every fit's predicted profile. The auto-scale reads DxMaxPredicted and
        ''' DxMinPredicted, so SetMaxMinPredictedDX must run first. Otherwise both are 0 and the
        ''' scale falls back to 1.
        ''' </summary>
        Public Shared Sub Draw_DisplacementsPredicted(ByRef g As Drawing.Graphics, ByRef MyG As DEEPEX2014.MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                 ByRef MyFont As System.Drawing.Font, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef L As List(Of InclinometerMomentResult), ByRef GraphWidth As Integer, OptShowInInchOrMM As Boolean)
            If L Is Nothing Then Exit Sub
            If L.Count = 0 Then Exit Sub
            ' Zero-anchored range, e.g. a predicted maximum of 8 and minimum of -2 with GraphWidth
            ' 100 give 100 / 10 = 10.
            If SCLDraw = 0 Then

                Dim MxMax As Double
                Dim MxMin As Double
                For Each M As InclinometerMomentResult In L
                    MxMax = Math.Max(MxMax, M.DxMaxPredicted)
                    MxMin = Math.Min(MxMin, M.DxMinPredicted)
                Next
                MxMin = Math.Min(MxMin, 0)
                MxMax = Math.Max(MxMax, 0)
                SCLDraw = 1
                If MxMin <> MxMax Then
                    SCLDraw = GraphWidth / (MxMax - MxMin)
                End If
            End If
            For Each M As InclinometerMomentResult In L
                Dim MyGS As New MODgraphs.GraphSetting
                MyGS.CustomLocateZeroX = False
                M.Draw_DisplacementPredicted(g, MyG, SCLDraw, Xo, Yo, MyGS, MyFont, MyI, True, OptShowInInchOrMM)
            Next

        End Sub

        ''' <summary>
        ''' Plots v.X against PT.Z of each predicted point, so z and dx are not used. Both branches
        ''' below copy the same values, so the conversion options only affect the unit label.
        ''' </summary>
        Public Sub Draw_DisplacementPredicted(ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                         ByRef MyGS As MODgraphs.GraphSetting,
                         ByRef MyFont As System.Drawing.Font, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal OptConvertToUnitSystemUnits As Boolean, ByVal OptConvertToInchOrMM As Boolean)
            Dim q As Integer
            Dim LineRed As New System.Drawing.Pen(Drawing.Color.Black)
            LineRed.Width = 2

            Dim MyRedBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim BrushBlack As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            Dim ScaleX = MyG.ScaleX
            Dim ScaleY = MyG.ScaleY
            Dim q_Max, q_Min As Integer 'Indexes
            Dim MxMax, MxMin As Double
            Dim Unit1_Textures As String
            Dim MyBrushText As New Drawing.SolidBrush(Drawing.Color.Blue)

            Unit1_Textures = MyI.UnitL
            ' The label is the displacement unit when UnitSystem is above 1 or when converting,
            ' and the length unit otherwise.
            If MyI.UnitSystem > 1 Then : Unit1_Textures = MyI.UnitD : End If
            If OptConvertToUnitSystemUnits = True Then : Unit1_Textures = MyI.UnitD : End If
            Dim Nx As Integer = 1

            If MOD_DrawDeepEX2D.Show_MinMax = True Then
                MxMax = 0
                MxMin = 0
                q_Min = 0
                q_Max = 0
                For q = 0 To dx_predicted.Count - 1 Step 1

                    If dx_predicted(q).v.X > MxMax Then
                        MxMax = dx_predicted(q).v.X
                        q_Max = q
                    End If
                    If dx_predicted(q).v.X < MxMin Then
                        MxMin = dx_predicted(q).v.X
                        q_Min = q
                    End If
                Next
            End If

            ' Both arrays are sized from dx_predicted, so an empty list gives empty arrays. A
            ' Nothing list would fail here because Count is read.
            Dim LsMdim(dx_predicted.Count - 1, 0) As Double
            Dim LsZDim(dx_predicted.Count - 1) As Double
            If OptConvertToUnitSystemUnits = False Then
                For q = 0 To dx_predicted.Count - 1
                    LsMdim(q, 0) = dx_predicted(q).v.X
                    LsZDim(q) = dx_predicted(q).PT.Z
                Next
            Else

                For q = 0 To dx_predicted.Count - 1
                    LsMdim(q, 0) = dx_predicted(q).v.X
                    LsZDim(q) = dx_predicted(q).PT.Z
                Next
            End If

            Dim GraphicPath1 As New System.Drawing.Drawing2D.GraphicsPath


            Draw_NewSinglePointGraph(g,
                                     0, 'Equation_Moment, 
                                     LsMdim, LsZDim,
                                     1, MyG, InclDeflectionGraphSettingPredicted, SCLDraw,
                                     X, Xo, Yo,
                                     MOD_DrawDeepEX2D.Show_MinMax,
                                     Unit1_Textures,
                                     InclDeflectionGraphSettingPredicted.CustomType,
                                     InclDeflectionGraphSettingPredicted.MyFillBrush,
                                     False, MyGS, Nx, Nothing, Nothing, MyFont)
        End Sub

        ''' <summary>
        ''' Styles the series passed as INCL1 (filled, with outward arrows, CustomType 2) and always
        ''' overwrites the shared Fitted and Predicted styles (dashed lines, unfilled, CustomType
        ''' 1).
        ''' </summary>
        Public Shared Sub SetDataGraphSettingsForINCL(ByRef INCL1 As DataSeriesSettings, ByRef ResultTransparency As Integer)
            DefaultSingleDataSeriesSettings(INCL1, Drawing.Color.Black)
            INCL1.Title = "Inclinometer Displacement"
            INCL1.ShortTitle = "Incl. " & Mod_Math.GREEK_DELTA & "x"
            INCL1.MarkStyle = Drawing.Drawing2D.FillMode.Alternate
            INCL1.ForeColor = System.Drawing.Color.LightGray
            INCL1.MyPen.Color = System.Drawing.Color.Black

            INCL1.MyFillBrush = New System.Drawing.SolidBrush(System.Drawing.Color.LightGreen)
            ' Keeps the fill's RGB and replaces its alpha with ResultTransparency. Color.FromArgb
            ' throws if that value is outside 0 to 255.
            INCL1.MyFillBrush.Color = System.Drawing.Color.FromArgb(ResultTransparency, INCL1.MyFillBrush.Color.R, INCL1.MyFillBrush.Color.G, INCL1.MyFillBrush.Color.B)
            INCL1.ShowArrows = True
            INCL1.ArrowsPointOut = True
            INCL1.FillSeries = True
            INCL1.CustomType = 2

            ' These module-level settings are set directly, whatever was passed as INCL1.
            DefaultSingleDataSeriesSettings(InclDeflectionGraphSettingFitted, Drawing.Color.Black)
            InclDeflectionGraphSettingFitted.Title = "Inclinometer Fitted Displacement"
            InclDeflectionGraphSettingFitted.ShortTitle = "Incl. Fit " & Mod_Math.GREEK_DELTA & "x"
            InclDeflectionGraphSettingFitted.MarkStyle = Drawing.Drawing2D.FillMode.Alternate
            InclDeflectionGraphSettingFitted.ForeColor = System.Drawing.Color.LightGray
            InclDeflectionGraphSettingFitted.MyPen.Color = System.Drawing.Color.DarkGray
            InclDeflectionGraphSettingFitted.MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash


            InclDeflectionGraphSettingFitted.MyFillBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Violet)
            InclDeflectionGraphSettingFitted.MyFillBrush.Color = System.Drawing.Color.FromArgb(ResultTransparency, InclDeflectionGraphSettingFitted.MyFillBrush.Color.R, InclDeflectionGraphSettingFitted.MyFillBrush.Color.G, InclDeflectionGraphSettingFitted.MyFillBrush.Color.B)
            InclDeflectionGraphSettingFitted.ShowArrows = False
            InclDeflectionGraphSettingFitted.ArrowsPointOut = True
            InclDeflectionGraphSettingFitted.FillSeries = False
            InclDeflectionGraphSettingFitted.CustomType = 1

            ' The predicted series gets red defaults, then a dark violet dash-dot pen and a maroon
            ' fill with the same alpha.
            DefaultSingleDataSeriesSettings(InclDeflectionGraphSettingPredicted, Drawing.Color.Red)
            InclDeflectionGraphSettingPredicted.Title = "Inclinometer Predicted Displacement"
            InclDeflectionGraphSettingPredicted.ShortTitle = "Predict " & Mod_Math.GREEK_DELTA & "x"
            InclDeflectionGraphSettingPredicted.MarkStyle = Drawing.Drawing2D.FillMode.Alternate
            InclDeflectionGraphSettingPredicted.ForeColor = System.Drawing.Color.LightGray
            InclDeflectionGraphSettingPredicted.MyPen.Color = System.Drawing.Color.DarkViolet
            InclDeflectionGraphSettingPredicted.MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot

            InclDeflectionGraphSettingPredicted.MyFillBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Maroon)
            InclDeflectionGraphSettingPredicted.MyFillBrush.Color = System.Drawing.Color.FromArgb(ResultTransparency, InclDeflectionGraphSettingPredicted.MyFillBrush.Color.R, InclDeflectionGraphSettingPredicted.MyFillBrush.Color.G, InclDeflectionGraphSettingPredicted.MyFillBrush.Color.B)
            InclDeflectionGraphSettingPredicted.ShowArrows = False
            InclDeflectionGraphSettingPredicted.ArrowsPointOut = True
            InclDeflectionGraphSettingPredicted.FillSeries = False
            InclDeflectionGraphSettingPredicted.CustomType = 1


        End Sub

        ''' <summary>
        ''' Returns False only when dx has a non-zero sum of absolute values and dx_fit sums to
        ''' zero. Two all-zero or empty lists count as fitted.
        ''' </summary>
        Public Function HasFittedDX() As Boolean
            Dim S1 = Mod_Math.ListSumABS(dx)
            Dim S2 = Mod_Math.ListSumABS(dx_fit)
            ' Example: dx = 0, 0 and dx_fit empty gives True, while dx = 3, -1 and dx_fit empty
            ' gives False.
            If S1 = 0 And S2 = 0 Then Return True
            If S2 = 0 Then Return False
            Return True
        End Function
        ''' <summary>
        ''' True only when dx exists, is non-empty and has at least one non-zero value by absolute
        ''' sum.
        ''' </summary>
        Public Function HasDX() As Boolean
            If dx Is Nothing Then Return False
            If dx.Count = 0 Then Return False
            Dim S1 = Mod_Math.ListSumABS(dx)
            If S1 = 0 Then Return False
            Return True
        End Function
        ''' <summary>
        ''' Recomputes the predicted extremes from v.X of each predicted point. Both start at 0, so
        ''' the range always includes zero: values 2 and 4 give min 0 and max 4, and values 3, -1
        ''' and 5 give min -1 and max 5.
        ''' </summary>
        Public Sub SetMaxMinPredictedDX()
            DxMaxPredicted = 0
            DxMinPredicted = 0
            ' With no predicted list, both extremes stay 0, and the predicted auto-scale in
            ' Draw_DisplacementsPredicted then falls back to 1.
            If dx_predicted Is Nothing Then Exit Sub

            For Each D In dx_predicted
                DxMaxPredicted = Math.Max(DxMaxPredicted, D.v.X)
                DxMinPredicted = Math.Min(DxMinPredicted, D.v.X)
            Next
        End Sub

    End Class
    ''' <summary>
    ''' One predicted point: PT holds the coordinates and v the displacement vector, written to XML
    ''' as "Coordinates" and "displacements".
    ''' </summary>
    Public Class DisplacementResultPoint
        Public PT As New MOD_RC_Slab.Node3D
        Public v As New MOD_RC_Slab.Node3D
        ''' <summary>
        ''' Returns Nothing for a Nothing list, unlike InclinometerMomentResult.CloneList, which
        ''' returns an empty list. Each point is copied through Clone.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of DisplacementResultPoint)) As List(Of DisplacementResultPoint)
            If L Is Nothing Then Return Nothing
            Dim NewL As New List(Of DisplacementResultPoint)
            For Each C In L
                NewL.Add(C.Clone)
            Next
            Return NewL
        End Function
        ''' <summary>
        ''' Builds the copy from PT.Clone and v.Clone rather than by assigning the same Node3D
        ''' references.
        ''' </summary>
        Public Function Clone() As DisplacementResultPoint
            Dim Cln As New DisplacementResultPoint
            Cln.PT = PT.Clone
            Cln.v = v.Clone
            Return Cln
        End Function
        Public Sub WriteToXML(ByRef w As XmlWriter, ID As String, Optional ByRef GENNAME As String = "DisplacementResultPoint")
            ' The two-argument WriteStartElement overload takes a local name and a namespace, so
            ' ID also becomes the element's namespace URI. ReadXMLlist matches on LocalName, so
            ' the namespace doesn't affect reading back.
            w.WriteStartElement(GENNAME, ID)
            w.WriteAttributeString("ID", ID)
            ' A Nothing PT or v is skipped, and reading back then leaves that field as the new
            ' Node3D the constructor created.
            If PT Is Nothing = False Then
                PT.WriteXML(w, "PT", "Coordinates")
            End If
            If v Is Nothing = False Then
                v.WriteXML(w, "v", "displacements")
            End If

            w.WriteEndElement() 'End XML with the Element Name to mark the end of ELEMENT
        End Sub
        ''' <summary>
        ''' Expects the child nodes of one point element and reads the "PT" and "v" children into
        ''' the Node3D objects already held.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each w As XmlNode In wn
                Select Case w.LocalName
                    Case "PT"
                        PT.ReadFromXML(w)
                    Case "v"
                        v.ReadFromXML(w)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes an element named GENNAME in the "list" namespace, with an ID attribute and one
        ''' child per point numbered from 0. A Nothing list still produces the empty wrapper.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of DisplacementResultPoint), ByRef ID As String, Optional ByRef GENNAME As String = "DisplacementResultPointList")
            w.WriteStartElement(GENNAME, "list")
            w.WriteAttributeString("ID", ID)
            If L Is Nothing = False Then
                Dim I As Integer = -1
                For Each M In L
                    I = I + 1
                    M.WriteToXML(w, I, "DisplacementResultPoint")
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Appends points from elements named DisplacementResultPoint without clearing L. A Nothing
        ''' L is replaced by a new list, which the caller sees because the parameter is ByRef.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of DisplacementResultPoint))
            If L Is Nothing Then L = New List(Of DisplacementResultPoint)
            For Each w As XmlNode In wn

                Select Case w.LocalName
                    Case "DisplacementResultPoint"
                        Dim R As New DisplacementResultPoint
                        R.ReadXML(w.ChildNodes)
                        L.Add(R)
                End Select
            Next
        End Sub
    End Class
End Module
End Namespace
