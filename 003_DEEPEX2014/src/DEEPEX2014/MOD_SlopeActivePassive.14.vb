' Part of the active/passive thrust calculator. It runs a passive critical-surface search for
' every entry in MyCFS and looks up a limiting vertical stress for 3D passive work from wall
' results. It also stores and restores the calculator's settings as delimited text, as XML, or by
' copying them into another instance, and it rescales lengths for a change of units. The remaining
' code draws computed surfaces and hit-tests them under the mouse. In the text format the writer
' and reader must use the same divider and version, because fields are read back purely by
' position.
Imports DEEPEX2014.MOD_SlopeActivePassive
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODprojectInfo
Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive

    Partial Public Class ActivePassivePressureCalculator

        ''' <summary>
        ''' MyCFS must already be sized, since GetUpperBound fails on Nothing. For each entry it
        ''' replaces the surface with a new empty one and copies the calculator's 3D and search
        ''' settings onto it, so every entry's search uses the current settings. It then runs that
        ''' entry's passive search; RS_Side is both stored on the entry and passed to the search.
        ''' </summary>
        Private Sub AnalyzeCriticalSurfacesPassive(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef TXT_Up As TextBox, ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean, ByRef RS_Side As Integer, ByRef OptUseEQK As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef Windex As Integer)
            Dim I As Integer = MyCFS.GetUpperBound(0)

            For J As Integer = 0 To I
                MyCFS(J).MySurface = New SlidingSurface()
                MyCFS(J).Is3D = Is3D
                MyCFS(J).RC_Side = RC_Side
                MyCFS(J).SVE3Dmax = SVEmaxLIM3D
                MyCFS(J).UseSVE3DLimit = UseLimitSVE3D
                MyCFS(J).Width3D = Width3D
                ' A zero width is replaced by 10000 only on the entry's copy, so the search never
                ' receives a zero width while the calculator's own Width3D stays zero.
                If MyCFS(J).Width3D = 0 Then MyCFS(J).Width3D = 10000
                MyCFS(J).IncludeNailsInRes = IncludeNailsInRes
                MyCFS(J).MyRS_Side = RS_Side
                MyCFS(J).SearchAlgorithm = SearchAlgorithm
                ' The fresh MySurface from above is passed in for the search to fill. No custom
                ' surface and no scratch record are used.
                MyCFS(J).AnalyzePassiveSurfaceAutoIterationWithAlgorithmSelection(MyN,
                                                                  DS,
                                                                  MyB,
                                                                  MySoils,
                                                                  MyCFS(J).MySurface,
                                                                  TXT_Up,
                                                                  MyFRM,
                                                                  OptAllowTensionCrack,
                                                                  OptRefreshForm,
                                                                  RS_Side,
                                                                  OptUseEQK, False, Nothing, False,
                                                                  P3, Windex)
            Next

        End Sub
        ''' <summary>
        ''' Returns the vertical stress, at stage MyN, found at an elevation HW below reference
        ''' level HH. Example: HH=10, WallBottomActive=-20 gives Hdirt=30; with UseHwall3D,
        ''' Limit3DHP=0.5 and Width3D=12, HW=min(15,12)=12 and EL=-2. Without UseHwall3D, HW is
        ''' simply Width3D.
        ''' </summary>
        Public Function MaxLimitingSVE3D_Passive(ByRef MyW As WallResults, ByRef ST As MOD_STAGECLASS.Stage, ByRef MyN As Integer) As Double


            ' HH is the lower of the left surface's last point and the right surface's first
            ' point.
            Dim HH As Double = System.Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
            Dim Hdirt As Double = HH - ST.WallBottomActive

            Dim HW As Double
            If UseHwall3D Then
                HW = Hdirt * Limit3DHP
                HW = System.Math.Min(HW, Width3D)
            Else
                HW = Width3D
            End If
            Dim EL As Double = HH - HW

            Dim iEL As Integer = Find_iAtEL(MyW, EL)
            ' Clamping keeps the index inside the results table when EL lies above or below every
            ' stored elevation.
            iEL = System.Math.Min(iEL, MyW.RES.EL.GetUpperBound(0))
            iEL = System.Math.Max(iEL, 0)
            ' A positive DR_Side reads the right-side stress column; zero or negative reads the
            ' left.
            If ST.DR_Side > 0 Then
                MaxLimitingSVE3D_Passive = MyW.SvR(iEL, MyN)
            Else
                MaxLimitingSVE3D_Passive = MyW.SvL(iEL, MyN)
            End If
        End Function
        ''' <summary>
        ''' Fields go out in a fixed order separated by DIVS. The six 3D fields are present only
        ''' from version 12.26, and mMax ends the line. From version 12.5 the nails flag follows on
        ''' its own line. The order must stay in step with the matching FromString.
        ''' </summary>
        Overloads Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            ToString = nDIV & DIVS & DZ & DIVS & nP & DIVS & DXtol & DIVS & DXstart & DIVS & mMin & DIVS
            If MyVER >= 12.26 Then
                ToString = ToString & Is3D & DIVS & Width3D & DIVS & RC_Side & DIVS & UseLimitSVE3D & DIVS & UseHwall3D & DIVS & Limit3DHP & DIVS
            End If
            ToString = ToString & mMax & vbCrLf
            If MyVER >= 12.5 Then
                ToString = ToString & IncludeNailsInRes & vbCrLf
            End If

        End Function
        ''' <summary>
        ''' Reads fields in the same order ToString writes them, advancing the cursor n past each
        ''' divider. Values convert implicitly from text. Files older than 12.26 carry no 3D fields,
        ''' so Reset3D supplies them. Files older than 12.5 get IncludeNailsInRes set to False.
        ''' </summary>
        Overloads Function FromString(ByRef e As String,
                            ByRef n As Integer,
                            ByRef DIVS As String,
                            ByRef MyVER As Double, ByRef MyI As ProjectInformation)
            nDIV = GetTextToCharNew(e, n, DIVS)
            DZ = GetTextToCharNew(e, n, DIVS)
            nP = GetTextToCharNew(e, n, DIVS)
            DXtol = GetTextToCharNew(e, n, DIVS)
            DXstart = GetTextToCharNew(e, n, DIVS)
            mMin = GetTextToCharNew(e, n, DIVS)
            If MyVER >= 12.26 Then
                Is3D = GetTextToCharNew(e, n, DIVS)
                Width3D = GetTextToCharNew(e, n, DIVS)
                RC_Side = GetTextToCharNew(e, n, DIVS)
                UseLimitSVE3D = GetTextToCharNew(e, n, DIVS)
                UseHwall3D = GetTextToCharNew(e, n, DIVS)
                Limit3DHP = GetTextToCharNew(e, n, DIVS)
            Else
                Reset3D(MyI)
            End If
            mMax = GetTextToCharNew(e, n, vbCrLf)
            If MyVER >= 12.5 Then
                IncludeNailsInRes = GetTextToCharNew(e, n, vbCrLf)
            Else
                IncludeNailsInRes = False
            End If
        End Function
        ''' <summary>
        ''' Wraps the records in *START and *END lines named by DESCRIB. The second line holds the
        ''' upper bound rather than a count: two records write 1, and a Nothing array writes -1 with
        ''' no records.
        ''' </summary>
        Overloads Function ToString(ByRef DIVS As String, ByRef MyVER As Double, ByRef AP() As ActivePassivePressureCalculator, ByRef DESCRIB As String) As String
            Dim I As Integer = -1
            ToString = "*START " & DESCRIB & " THRUST" & vbCrLf
            If AP IsNot Nothing Then
                I = AP.GetUpperBound(0)
            End If
            ToString = ToString & I & vbCrLf
            If I >= 0 Then
                For J As Integer = 0 To I
                    ToString = ToString & AP(J).ToString(DIVS, MyVER)
                Next
            End If
            ToString = ToString & "*END " & DESCRIB & " THRUST" & vbCrLf
        End Function
        ''' <summary>
        ''' AP is cleared first, so a stored upper bound of -1 leaves it Nothing. Otherwise it
        ''' allocates NumControl+1 new calculators and each one reads its own record. The start and
        ''' end marker lines are consumed only to move n past them.
        ''' </summary>
        Overloads Function FromString(ByRef e As String,
                                      ByRef n As Integer,
                                      ByRef DIVS As String,
                                      ByRef MyVER As Double,
                                      ByRef AP() As ActivePassivePressureCalculator,
                                      ByRef DESCRIB As String, ByRef MyI As ProjectInformation) As String
            AP = Nothing
            Dim StartStg As String = GetTextToCharNew(e, n, vbCrLf)
            Dim NumControl As Integer = GetTextToCharNew(e, n, vbCrLf)
            If NumControl >= 0 Then
                ReDim AP(NumControl)
                For J As Integer = 0 To NumControl
                    AP(J) = New ActivePassivePressureCalculator(MyI)
                    AP(J).FromString(e, n, DIVS, MyVER, MyI)
                Next
            End If
            Dim EndStage As String = GetTextToCharNew(e, n, vbCrLf)
        End Function

        ''' <summary>
        ''' Writes one element named GENNAME with an ID attribute and one child per setting. This
        ''' includes SVEmaxLIM3D and the increment, step, search and smoothing settings, none of
        ''' which the text format carries.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("nDIV", nDIV)
            w.WriteElementString("DZ", DZ)
            w.WriteElementString("DXtol", DXtol)
            w.WriteElementString("DXstart", DXstart)
            w.WriteElementString("mMin", mMin)
            w.WriteElementString("mMax", mMax)
            w.WriteElementString("Is3D", Is3D)
            w.WriteElementString("Width3D", Width3D)
            w.WriteElementString("RC_Side", RC_Side)
            w.WriteElementString("UseLimitSVE3D", UseLimitSVE3D)
            w.WriteElementString("UseHwall3D", UseHwall3D)
            w.WriteElementString("Limit3DHP", Limit3DHP)
            w.WriteElementString("SVEmaxLIM3D", SVEmaxLIM3D)
            w.WriteElementString("IncludeNailsInRes", IncludeNailsInRes)
            w.WriteElementString("InitialIncrementType", InitialIncrementType)
            w.WriteElementString("StepIncrement", StepIncrement)
            w.WriteElementString("SearchAlgorithm", SearchAlgorithm)
            w.WriteElementString("SmoothingMethod", SmoothingMethod)
            w.WriteEndElement()


        End Sub
        ''' <summary>
        ''' Matches children by LocalName, so element order does not matter. Unknown names are
        ''' ignored, and settings with no matching child keep their current values. Each value
        ''' converts implicitly from InnerText.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)

            For Each w As System.Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "nDIV" : nDIV = w.InnerText
                    Case "DZ" : DZ = w.InnerText
                    Case "DXtol" : DXtol = w.InnerText
                    Case "DXstart" : DXstart = w.InnerText
                    Case "mMin" : mMin = w.InnerText
                    Case "mMax" : mMax = w.InnerText
                    Case "Is3D" : Is3D = w.InnerText
                    Case "Width3D" : Width3D = w.InnerText
                    Case "RC_Side" : RC_Side = w.InnerText
                    Case "UseLimitSVE3D" : UseLimitSVE3D = w.InnerText
                    Case "UseHwall3D" : UseHwall3D = w.InnerText
                    Case "Limit3DHP" : Limit3DHP = w.InnerText
                    Case "SVEmaxLIM3D" : SVEmaxLIM3D = w.InnerText
                    Case "IncludeNailsInRes" : IncludeNailsInRes = w.InnerText
                    Case "InitialIncrementType" : InitialIncrementType = w.InnerText
                    Case "StepIncrement" : StepIncrement = w.InnerText
                    Case "SearchAlgorithm" : SearchAlgorithm = w.InnerText
                    Case "SmoothingMethod" : SmoothingMethod = w.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Because AP2 is ByRef, a Nothing target is replaced by a new instance that the caller
        ''' receives. Only settings are copied; the MyCFS surfaces and the calculated state are not.
        ''' </summary>
        Public Sub CopyTo(ByRef AP2 As ActivePassivePressureCalculator)

            If AP2 Is Nothing Then AP2 = New ActivePassivePressureCalculator
            AP2.nDIV = nDIV
            AP2.DZ = DZ
            AP2.DXtol = DXtol
            AP2.DXstart = DXstart
            AP2.mMin = mMin
            AP2.mMax = mMax
            AP2.Is3D = Is3D
            AP2.Width3D = Width3D
            AP2.RC_Side = RC_Side
            AP2.UseLimitSVE3D = UseLimitSVE3D
            AP2.UseHwall3D = UseHwall3D
            AP2.Limit3DHP = Limit3DHP
            AP2.SVEmaxLIM3D = SVEmaxLIM3D
            AP2.IncludeNailsInRes = IncludeNailsInRes
            AP2.InitialIncrementType = InitialIncrementType
            AP2.StepIncrement = StepIncrement
            AP2.SearchAlgorithm = SearchAlgorithm
            AP2.SmoothingMethod = SmoothingMethod
        End Sub
        ''' <summary>
        ''' Only length settings scale by U.L; counts and flags are unchanged. Example: DZ=1 with
        ''' U.L=0.3048 becomes 0.3048, rounded to 0.305. DXtol keeps four decimals instead of three.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            DZ *= U.L
            DXtol *= U.L
            DXstart *= U.L
            Width3D *= U.L
            If DoRound Then
                DZ = System.Math.Round(DZ, 3)
                DXtol = System.Math.Round(DXtol, 4)
                DXstart = System.Math.Round(DXstart, 3)
                Width3D = System.Math.Round(Width3D, 3)
            End If

        End Sub
        ''' <summary>
        ''' Draws nothing until surfaces exist, then draws each one with the same origin offsets.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer)
            If MyCFS Is Nothing Then Exit Sub
            Dim I As Integer = MyCFS.GetUpperBound(0)
            For J As Integer = 0 To I
                MyCFS(J).Draw(g, MyG, Xo, Yo)
            Next
        End Sub
        ''' <summary>
        ''' Returns False unless results exist. It saves each surface's selection flag, clears every
        ''' flag, and then hit-tests the surfaces. Any exception is swallowed, and the function
        ''' returns whatever it had set so far.
        ''' </summary>
        Public Function IsDetected(ByRef MyX As Integer, ByRef MyY As Integer, ByRef MyS As String, ByRef MyDetIndx As Integer,
                                   ByRef ADD_des As String, ByRef ChangeHasOccured As Boolean, ByRef MyI As ProjectInformation) As Boolean
            If IsCalculated = False Then Exit Function
            Try

                Dim T As Boolean()

                Dim I As Integer = MyCFS.GetUpperBound(0)
                ReDim T(I)
                For J As Integer = 0 To I
                    T(J) = MyCFS(J).MyDetect.IsSelected
                    MyCFS(J).MyDetect.IsSelected = False
                Next
                ' The loop stops at the first hit, so where surfaces overlap the lowest index is
                ' reported. The text reads as "index: ADD_des description".
                For J As Integer = 0 To MyCFS.GetUpperBound(0)
                    If MyCFS(J).MyDetect.IsDetected(MyX, MyY) = True Then
                        MyDetIndx = J
                        MyS = J & ": " & ADD_des & " " & MyCFS(J).ReturnQuickDescription(MyI)
                        IsDetected = True
                        Exit For
                    End If
                Next

                ' ChangeHasOccured is set only when some surface's flag now differs from its saved
                ' value, for example a surface selected before that is now clear. It is never
                ' reset to False here.
                For J As Integer = 0 To I
                    If T(J) <> MyCFS(J).MyDetect.IsSelected Then
                        ChangeHasOccured = True
                        Exit Function
                    End If
                Next
            Catch ex As Exception

            End Try

        End Function
        ''' <summary>
        ''' Draws only the first selected surface. Any error jumps to L0, which silently ends the
        ''' drawing.
        ''' </summary>
        Public Sub DrawDetectedPaths(ByRef g As Graphics, ByRef MyColor As Color)
            On Error GoTo L0
            If IsCalculated = False Then Exit Sub
            Dim I As Integer = MyCFS.GetUpperBound(0)

            For J As Integer = 0 To I
                If MyCFS(J).MyDetect.IsSelected = True Then
                    MyCFS(J).MyDetect.Draw(g, MyColor)
                    Exit For
                End If
            Next
L0:
        End Sub

    End Class

End Module
End Namespace
