' Holds program-wide state as public module fields: edition and feature switches, licence and
' version values, flags that coordinate calculation and UI refresh, working-directory names and
' global earth-pressure settings. The same module supplies helpers that copy point collections,
' write and read custom pressure envelopes and user beams as XML, blend colours along a ramp, and
' fill default graph settings, tiebacks, slabs, springs and surcharges. The default builders read
' the project's unit system and the material and code tables of a Project3D_Deep, so those tables
' must already be filled before they run. SetDefaultSprings writes the module-level Springs array,
' which every caller shares.
Option Strict Off
Imports System.Xml
Imports MathNet.Numerics
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MODgeneralTools

Namespace DEEPEX2014
Partial Public Module ModMain

    Public VersionIsLimitedToLEMfixed As Boolean


    'IMPORTANT PARAMETERS TO ENABLE MODULE
    Public VersionRelease As Boolean = True ' only true if the Release is ready for the customer. Otherwise, keep false. #NoWhereAtTheMoment
    Public EstablishedDX As Boolean = False
    Public RunsDX As Integer = 0
    Public TimeDX As Date = Nothing
    Public MyVersion As Double = 25.09
    Public MyMainForm As DEEPEX2014.DeepMainElegant
    Public IsVM As Boolean = True

    Public EnableMSE As Boolean = False
    Public VersionUnlocked As Boolean = True 'used for DeepEX+
    Public VersionIsNetwork As Boolean = False 'used for a network license
    Public ParentDirectory As String
    'IMPORTANT PARAMETERS TO ENABLE MODULE
    Public EnableLimitedVersion As Boolean = False
    Public MyProgName As String = "DeepEX"
    Public SetReleaseNumber As Integer = 91 '91 - Updated To Master (DO NOT CHANGE THIS"
    ' 004 - Added Flexible deformations for Earth calcs
    Public MyInputVersion As Double = MyVersion
    Public Enable3Ditems As Boolean = False
    Public EnableWalers As Boolean = False
    Public VersionDemo As Boolean = False
    Public VersionBeta As Boolean = False
    Public Enable_RT_Wall As Boolean = False
    Public Enable_FEM As Boolean = False
    Public Enable_FEM3D As Boolean = False
    Public Enable_HDD As Boolean = True
    Public Enable_DXF As Boolean = False
    Public Enable_HOLO As Boolean = True
    Public Enable_PILE_ABUTMENTS As Boolean = False
    Public EnablePileCapDesign As Boolean = False
    Public Enable2008Parameters As Boolean = True
    Public VersionEducational As Boolean = False
    Public Enable_AllWalls As Boolean = False
    Public Enable_RT_WallOnly As Boolean = False
    Public Allow_RT_Wall As Boolean = True
    Public EDUCATIONAL As String = "University "
    Public FileEXT As String = ".DEEP"
    Public VersionIsExtendedDEMO As Boolean = False
    Public VerDes As Double = 24
    Public DisableSave As Boolean = False
    Public VersionIsQuayWallOnly As Boolean = True
    Public VersionIsMSEWALLOnly As Boolean = False
    Public SkipExistingFileRead As Boolean = False
    Public IsBasicSPW As Boolean = False
    Public IsFixedLanguageCN As Boolean = False


    Public IsCalculated As Boolean = False
    Public CalculationsAreBeingPerformed As Boolean = False
    ''' <summary>
    ''' A single plotter instance, created when the module is first initialised and shared by every
    ''' caller.
    ''' </summary>
    Public FEMresultPlotter As New FEM_Plotter
    Public MyTabsAreUpdatingNow As Boolean = False
    Public EnableSoilSpringParameters As Boolean = False
    Public EnableTeamPic As Boolean = False
    Public EnableStructuralDesign As Boolean = True
    Public EnableWallFrictionAdjust As Boolean = True
    Public EnableSlopeAngleAdjust As Boolean = True
    Public EnableEqKpChanges As Boolean = True
    Public EnableSlopeItems As Boolean = False
    Public EnableCostItems As Boolean = False
    Public ReadMetricSteelMemberDatabase As Boolean
    Public ReadCanadianSteelMemberDatabase As Boolean
    Public EnableSensitivityAnalysis As Boolean = False
    Public EnableFrame3Dcalcs As Boolean = False
    Public UseFullFileRead As Boolean = False
    Public Global_IncludeResultsBatchB As Boolean = False
    Public EnableThreading As Boolean = False
    Public EnableMonitoring As Boolean = True
    Public EnableTunnelSettlement As Boolean = True
    Public msgFEM3 As String = "3D FEM module not enabled. Please visit www.software-vendor.example to purchase."
    Public CancelCalculationNow As Boolean = False
    Public AutoSaveResultsB As Boolean = False
    ''' <summary>
    ''' Starts at -1, which lies outside any zero-based stage index; CalculationPhase and
    ''' UpdateSelectLastDesignSectionTab start at -1 in the same way.
    ''' </summary>
    Public CopyStage As Integer = -1
    Public Calc_Message As String
    Public AnalyzeOneSection As Boolean = False
    Public AnalyzeCalibration As Boolean = False
    Public Anal_Msg As String
    Public LangIsUpdating As Boolean = False
    Public FileIsBeingOpened As Boolean = False
    Public nDesignSection As Integer
    Public CurrentLanguage As MOD_Localization.Lang.Language
    Public LangNumber As Integer = 0
    Public CalculationPhase As Integer = -1
    Public ShowLanguageEditor As Boolean = False
    Public UpdateTreeItem As Integer
    Public UpdateTreeAll As Boolean
    Public UpdateTabViewsNow As Boolean = False
    Public UpdateGenTreeNow As Boolean = False
    Public UpdateSelectLastDesignSectionTab As Integer = -1
    Public UpdateGenTreeNow3D As Boolean = False
    Public DefaultEngineer As String = "New Engineer"
    Public DefaultCompany As String = "New Company"
    Public ResetDefault As Boolean = False
    Public WorkDirectory As String
    Public UseWorkDirectory As Boolean = False
    Public SaveParatieFilesInWorkDirectory As Boolean = False
    Public WriteTemporaryFilesInMyDocuments As Boolean = True
    ''' <summary>
    ''' These directory names are relative and end in a backslash, so a file name appended directly
    ''' lands inside the folder.
    ''' </summary>
    Public TemporaryFilesDirectory As String = "DeepEXTemporaryFiles\"
    Public FEMsolverDirectory As String = "FEMsolver\"
    Public FEMsolutionsDirectory As String = "FEM\"
    Public GMSHdirectory As String = "GMSH\"
    Public GMSH3Ddirectory As String = "GMSH3D\"
    Public FEMengineDirectory As String = "FEMsolver\"
    Public Graphics3Ddirectory As String = "3dgraphics\"
    Public Pythondirectory As String = "Python\"
    Public PythonDataDirectory As String = "Python\Data\"
    ''' <summary>
    ''' XMLcalcDirectory, WorkDirectory and ParentDirectory have no initializer and stay Nothing
    ''' until assigned.
    ''' </summary>
    Public XMLcalcDirectory As String

    Public SkipRedesignRoutines As Boolean = True
    Public Use_GlobalKaKpMethod As Boolean = False 'set to global ka,ko method
    Public HoloDeepEXnotEnabledS As String = "HoloDeepEX module is not active. Please contact us to purchased HoloDeepEX so you can generate models in VR and AR!"
    Public SoilEstModEnableS As String = "Soil estimation module is not active. Please contact us at sales@software-vendor.example to obtain your license."
    Public WarnDaysLeft As String = "Please contact your admininstrator for renewing subcription. Days remaining on your license: "

    Public Global_IncludeResultsB As Boolean
    Public Global_IgnoreResultsB As Boolean
    Public Global_KaMethod As Integer
    Public Global_KpMethod As Integer

    ''' <summary>
    ''' MyReports, PrintReports and Codes stay Nothing until some code allocates them.
    ''' </summary>
    Public MyReports() As MOD_Reports.PrintReport
    Public PrintReports() As MOD_Reports.PrintReport

    Public MyProjectFilename As String

    Public ThrustModeAuto As Boolean
    Public ThrustUserMode As Integer
    Public Codes() As MOD_Concrete.DesignCode

    ''' <summary>
    ''' Each point is rebuilt as a new Dpoint from its X and Y. A Nothing list gives a Nothing
    ''' array. An empty list gets past the Count test with n = -1, and ReDim A(-1) then leaves A as
    ''' a zero-length array.
    ''' </summary>
    Public Sub DpointListCopyToArray(ByRef L As List(Of Dpoint), ByRef A() As Dpoint)
        If L Is Nothing Then
            A = Nothing
            Exit Sub
        End If
        If L.Count = 0 Then A = Nothing
        Dim n As Integer = L.Count - 1
        ReDim A(n)
        For i As Integer = 0 To n
            A(i) = New Dpoint With {.X = L(i).X, .Y = L(i).Y}
        Next i
    End Sub
    ''' <summary>
    ''' Returns a new list of new points with the same X and Y values. A Nothing input returns
    ''' Nothing, and an empty input returns an empty list.
    ''' </summary>
    Public Function DpointListCopy(ByRef L As List(Of Dpoint)) As List(Of Dpoint)
        Dim A As New List(Of Dpoint)
        If L Is Nothing Then Return Nothing
        For i As Integer = 0 To L.Count - 1
            A.Add(New Dpoint With {.X = L(i).X, .Y = L(i).Y})
        Next i
        Return A
    End Function
    ''' <summary>
    ''' A Nothing array sets L to Nothing, and an empty array replaces L with a new empty list.
    ''' Otherwise points are appended to the existing L, so L must already exist, and any points it
    ''' holds stay in front of the copied ones.
    ''' </summary>
    Public Sub DpointArrayCopyToList(ByRef A() As Dpoint, ByRef L As List(Of Dpoint))
        If A Is Nothing Then
            L = Nothing
            Exit Sub
        End If
        If A.GetUpperBound(0) < 0 Then
            L = New List(Of Dpoint)
        Else
            For i As Integer = 0 To A.GetUpperBound(0)
                L.Add(New Dpoint With {.X = A(i).X, .Y = A(i).Y})
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Writes one GENNAME element carrying the ID attribute, the wall index, and the Y and P arrays
    ''' as child elements whose items are tagged "y" and "p". ReadCustomPressureEnvelopeXML matches
    ''' on these same child names.
    ''' </summary>
    Public Sub WriteCustomPressureEnvelopeToXML(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef P As CustomPressureEnvelope, ByRef ID As String)
        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", ID)
        w.WriteElementString("WallIndex", P.WallIndex)
        MOD_XML.WriteDoubleArrayToXM(w, "Y", P.Y, "y")
        MOD_XML.WriteDoubleArrayToXM(w, "P", P.P, "p")
        w.WriteEndElement()

    End Sub
    ''' <summary>
    ''' Children are matched by local name, so their order does not matter. A missing child leaves
    ''' that field's prior value, unknown children are skipped, and the ID attribute is not read.
    ''' </summary>
    Public Sub ReadCustomPressureEnvelopeXML(ByRef w As XmlNode, ByRef P As CustomPressureEnvelope)
        For Each x As XmlNode In w.ChildNodes
            Select Case x.LocalName
                Case "WallIndex" : P.WallIndex = x.InnerText
                Case "Y" : MOD_XML.ReadDoubleArrayFromXML(x, P.Y)
                Case "P" : MOD_XML.ReadDoubleArrayFromXML(x, P.P)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' WriteElementString takes text, so any non-string member is converted implicitly under Option
    ''' Strict Off. The element names must stay in step with ReadUserBeamXML.
    ''' </summary>
    Public Sub WriteUserBeamToXML(ByRef w As XmlWriter, ByRef u As UserBeam, ByRef GENNAME As String, ByRef ID As String)
        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", ID)
        w.WriteElementString("Ztop", u.Ztop)
        w.WriteElementString("Zbot", u.Zbot)
        w.WriteElementString("I", u.I)
        w.WriteElementString("t", u.t)
        w.WriteElementString("UserMatIndex", u.UserMatIndex)
        w.WriteElementString("E", u.E)
        w.WriteElementString("ERC1", u.ERC1)
        w.WriteElementString("ERC2", u.ERC2)
        w.WriteEndElement()

    End Sub
    ''' <summary>
    ''' Each child's InnerText is converted implicitly to the type of the matching member, so the
    ''' text must parse for that type. Absent elements keep the beam's current values.
    ''' </summary>
    Public Sub ReadUserBeamXML(ByRef wn As XmlNode, ByRef u As UserBeam)
        For Each w As XmlNode In wn.ChildNodes
            Select Case w.LocalName
                Case "Ztop" : u.Ztop = w.InnerText
                Case "Zbot" : u.Zbot = w.InnerText
                Case "I" : u.I = w.InnerText
                Case "t" : u.t = w.InnerText
                Case "UserMatIndex" : u.UserMatIndex = w.InnerText
                Case "E" : u.E = w.InnerText
                Case "ERC1" : u.ERC1 = w.InnerText
                Case "ERC2" : u.ERC2 = w.InnerText
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Maps a factor in 0..1 onto a fixed ramp from blue through green to red. Values at or below 0
    ''' return blue, and values at or above 1 return red.
    ''' </summary>
    Public Function interpolatedColor(ByVal factor As Double) As Color
        Dim myColors() As Color = New Color(2) {}
        myColors(0) = Color.FromArgb(255, 0, 0, 255)
        myColors(1) = Color.FromArgb(255, 0, 255, 0)
        myColors(2) = Color.FromArgb(255, 255, 0, 0)
        If factor <= 0 Then
            Return myColors(myColors.GetLowerBound(0))
        ElseIf factor >= 1 Then
            Return myColors(myColors.GetUpperBound(0))
        End If

        ' The index is floor(2 × factor), so factors below 0.5 fall in the blue-to-green segment
        ' and factors from 0.5 up fall in the green-to-red segment.
        Dim index As Integer = System.Convert.ToInt32(Decimal.Floor((CDbl(myColors.GetUpperBound(0)) - myColors.GetLowerBound(0)) * factor) + myColors.GetLowerBound(0))

        Dim c As Color = myColors(index)
        Dim c2 As Color
        If index < myColors.GetUpperBound(0) Then
            c2 = myColors(index + 1)
        Else
            c2 = c
        End If

        ' temp is the width of one segment (0.5 here). Subtracting it repeatedly leaves the
        ' position inside the segment, and the division rescales that to 0..1. For example, factor
        ' 0.75 gives index 1 and a remainder of 0.25, hence a local value of 0.5. R and G are then
        ' CInt(127.5) = 128, because VB rounds halves to even, and B is 0.
        Dim temp As Double = 1.0 / (myColors.GetUpperBound(0) - myColors.GetLowerBound(0))
        While factor >= temp
            factor -= temp
        End While

        factor /= temp

        Return Color.FromArgb(255, CInt((c2.R) * factor + c.R * (1.0 - factor)), _
                              CInt((c2.G) * factor + c.G * (1.0 - factor)), CInt((c2.B) * factor + c.B * (1.0 - factor)))
    End Function
    ''' <summary>
    ''' Same algorithm over caller-supplied colours. Nothing or an empty array returns black, and a
    ''' single colour is returned for any factor. With n colours each segment spans 1/(n-1). For
    ''' example, four colours and factor 0.5 give index floor(1.5) = 1 and a remainder of 0.5 - 1/3
    ''' ≈ 0.167, which rescales to 0.5, halfway between colors(1) and colors(2). Alpha is always
    ''' 255.
    ''' </summary>
    Public Function interpolatedColor(ByVal factor As Double, ByRef colors() As Color) As Color
        If colors Is Nothing Then Return Color.Black
        If colors.Length = 0 Then Return Color.Black
        If colors.Length = 1 Then Return colors(colors.GetLowerBound(0))
        If factor <= 0 Then
            Return colors(colors.GetLowerBound(0))
        ElseIf factor >= 1 Then
            Return colors(colors.GetUpperBound(0))
        End If

        Dim index As Integer = System.Convert.ToInt32(Decimal.Floor((CDbl(colors.GetUpperBound(0)) - colors.GetLowerBound(0)) * factor) + colors.GetLowerBound(0))

        Dim c As Color = colors(index)
        Dim c2 As Color
        If index < colors.GetUpperBound(0) Then
            c2 = colors(index + 1)
        Else
            c2 = c
        End If

        Dim temp As Double = 1.0 / (colors.GetUpperBound(0) - colors.GetLowerBound(0))
        While factor >= temp
            factor -= temp
        End While

        factor /= temp

        Return Color.FromArgb(255, CInt((c2.R) * factor + c.R * (1.0 - factor)), _
                              CInt((c2.G) * factor + c.G * (1.0 - factor)), CInt((c2.B) * factor + c.B * (1.0 - factor)))
    End Function

    ''' <summary>
    ''' Frames the graph on the project extents, with X running from Left to Right and Y from Top to
    ''' Bottom. Y is reversed, autoscaling is on, grids are hidden, and the axis titles carry the
    ''' project length unit.
    ''' </summary>
    Public Sub SetDefaultGlobal(ByRef MyG As MODgraphs.GraphSetting, ByVal MyI As MODprojectInfo.ProjectInformation)
        MyG.Xmin = MyI.Left
        MyG.Xmax = MyI.Right
        MyG.UseAutoScale = True
        MyG.UseAutoScaleX = True
        MyG.UseAutoScaleY = True
        MyG.Ymax = MyI.Top
        MyG.Ymin = MyI.Bottom
        MyG.XaxisPen = New Pen(Color.Black)
        MyG.YaxisPen = New Pen(Color.Black)
        MyG.XaxisPen.Width = 1
        MyG.YaxisPen.Width = 1
        MyG.UseAutoScale = True
        MyG.ScaleX = 50
        MyG.ScaleY = 50
        MyG.UseMajorTickX = True
        MyG.UseMinorTickX = True
        MyG.TickSizeX = 10
        MyG.UseMajorTickY = True
        MyG.UseMinorTickY = True
        MyG.TickSizeY = 10
        MyG.UseMajorGridX = False
        MyG.UseMinorGridX = False
        MyG.MajorGridX = 10
        MyG.MinorGridX = 2.5
        MyG.UseMajorGridY = False
        MyG.UseMinorGridY = False
        MyG.MajorGridY = 10
        MyG.MinorGridY = 2.5
        MyG.ReverseX = False
        MyG.ReverseY = True
        MyG.MajorGridPenX = New Pen(Color.DarkGray)
        MyG.MinorGridPenX = New Pen(Color.Gray)
        MyG.MajorGridPenX.Width = 1
        MyG.MinorGridPenX.Width = 1
        MyG.MajorGridPenY = New Pen(Color.DarkGray)
        MyG.MinorGridPenY = New Pen(Color.Gray)
        MyG.MajorGridPenY.Width = 1
        MyG.MinorGridPenY.Width = 1

        MyG.Xtitle = "X" & " (" & MyI.UnitL & ")"
        MyG.Ytitle = "Z" & " (" & MyI.UnitL & ")"

        ' The fixed spacings set above are replaced by values derived from the extents: the major
        ' spacing is a tenth of the span and the minor spacing is half of that. For example, Left
        ' 0 and Right 40 give a major spacing of 4 and a minor spacing of 2.
        MyG.MajorGridX = Math.Round((MyI.Right - MyI.Left) / 10, 3)
        MyG.MajorGridY = Math.Round((MyI.Top - MyI.Bottom) / 10, 3)
        MyG.MinorGridX = Math.Round(MyG.MajorGridX / 2, 3)
        MyG.MinorGridY = Math.Round(MyG.MajorGridY / 2, 3)
        MyG.TickSizeX = 10
        MyG.TickSizeY = 10
        MyG.TickSizeXmin = 5
        MyG.TickSizeYmin = 5
        MyG.ShowLegend = True
        MyG.LegendLocate = 3

    End Sub
    ''' <summary>
    ''' With ResetAll, IsActive and AutoLength are first cleared for every stage. The stages from
    ''' StartStage through EndStage inclusive are then set to State, and those indices must lie
    ''' within IsActive. For example, ResetAll True, State True and stages 2..4 leave the support
    ''' active only in stages 2, 3 and 4.
    ''' </summary>
    Public Sub ActivateSupportForStages(ByRef MySP As MOD_Supports.Support, ByVal State As Boolean, ByVal ResetAll As Boolean, _
                                        ByVal StartStage As Integer, ByVal EndStage As Integer, ByVal Nst As Integer)
        If ResetAll Then
            For ii As Integer = 0 To MySP.IsActive.GetUpperBound(0)
                MySP.IsActive(ii) = False
                MySP.AutoLength(ii) = False
            Next
        End If
        For ii As Integer = StartStage To EndStage
            MySP.IsActive(ii) = State
        Next
    End Sub
    ''' <summary>
    ''' Same reset-then-range pattern for end fixity. The reset loop is bounded by the length of
    ''' IsActive, so IsFixedatEnd needs at least that many entries.
    ''' </summary>
    Public Sub SetSupportEndFix(ByRef MySP As MOD_Supports.Support, ByVal State As Boolean, ByVal ResetAll As Boolean, _
                                        ByVal StartStage As Integer, ByVal EndStage As Integer, ByVal Nst As Integer)
        If ResetAll Then
            For ii As Integer = 0 To MySP.IsActive.GetUpperBound(0)
                MySP.IsFixedatEnd(ii) = False
            Next
        End If
        For ii As Integer = StartStage To EndStage
            MySP.IsFixedatEnd(ii) = State
        Next
    End Sub
    ''' <summary>
    ''' Truncates or extends TB to three entries and replaces each with a new tieback having 4, 5
    ''' and 6 strands. Materials come from the last entries of P3.RebarSteel and P3.Concrete, and
    ''' steel-code factors come from P3.DesignSections(0). P3 therefore needs at least one design
    ''' section and one entry in each material table.
    ''' </summary>
    Public Sub SetDefaultTiebacks(ByRef MyI As ProjectInformation, ByRef TB() As MOD_Tiebacks.Tieback, ByRef P3 As Project3D_Deep)
        ReDim Preserve TB(2)
        For i As Integer = 0 To 2
            TB(i) = New MOD_Tiebacks.Tieback()
            TB(i).StrandColor = Color.Black
            TB(i).Name = "Tieback " & i

            TB(i).FixColor = Color.LightGray
            TB(i).Dfix = 4.0
            ' For UnitSystem above 1, the diameter is the fixed value divided by Dx of
            ' UnitConvert(UnitSystem - 1); otherwise the 4.0 set above is kept. The strand
            ' diameter follows the same rule with 0.6.
            If MyI.UnitSystem > 1 Then TB(i).Dfix = Math.Round(15 / UnitConvert(MyI.UnitSystem - 1).Dx, 3)
            ' Area of a circle, πD²/4; for a diameter of 4.0 this is 12.566.
            TB(i).Afix = Math.Round(Math.PI * TB(i).Dfix ^ 2 / 4, 3)
            TB(i).Dstrand = 0.6
            If MyI.UnitSystem > 1 Then TB(i).Dstrand = Math.Round(1.37 / UnitConvert(MyI.UnitSystem - 1).Dx, 3)
            TB(i).Astrand = Math.Round(Math.PI * TB(i).Dstrand ^ 2 / 4, 3)
            TB(i).Nstrands = 4 + i
            ' With a strand diameter of 0.6, Astrand rounds to 0.283. The first tieback then gets
            ' 0.283 × 4 = 1.13, and the third gets 0.283 × 6 = 1.698, which rounds to 1.7.
            TB(i).Afree = Math.Round(TB(i).Astrand * TB(i).Nstrands, 2)
            TB(i).Efree = P3.RebarSteel(P3.RebarSteel.GetUpperBound(0)).E
            TB(i).FSgeo = 1.5
            TB(i).FmaxGEO = 0.0
            TB(i).FallGEO = 0

            TB(i).Efix = P3.Concrete(P3.Concrete.GetUpperBound(0)).E
            TB(i).Fy = P3.RebarSteel(P3.RebarSteel.GetUpperBound(0)).Ft(0)
            TB(i).Fc = P3.Concrete(P3.Concrete.GetUpperBound(0)).Fc
            TB(i).AllSTR = SteelCodes(P3.DesignSections(0).MySupportSteelCodeALL).Rtb
            ' Fmax uses Rtb from the ultimate steel code, while Fall uses Rtb from the allowable
            ' code (the same value stored in AllSTR). Both go through TiebackFmax and are rounded
            ' to 2 decimals.
            TB(i).Fmax = Math.Round(TiebackFmax(TB(i), MyI, SteelCodes(P3.DesignSections(0).MySupportSteelCodeULT).Rtb), 2)
            TB(i).Fall = Math.Round(TiebackFmax(TB(i), MyI, TB(i).AllSTR), 2)
            TB(i).Pressure = 10.0
            TB(i).IsPressured = False
            TB(i).UseC_mult = False
            TB(i).UseDFR_mult = False
            TB(i).Cmult = 2.0
            TB(i).DFRmult = 3.0
            TB(i).Clim1 = 1.0
            TB(i).Clim2 = 2.0
            TB(i).aC1 = 0.8
            TB(i).aC2 = 0.5
            TB(i).UseAdhesionFactors = False
            TB(i).ConcMatIndex = P3.Concrete.GetUpperBound(0)
            TB(i).RebarMatIndex = P3.RebarSteel.GetUpperBound(0)
            TB(i).UseWire = True
        Next i
    End Sub

    ''' <summary>
    ''' Replaces the plates with the default catalogue (18 square plates) in the project's unit
    ''' system; OptSetTags gives each plate a tag from the next free plate index.
    ''' </summary>
    Public Sub CreateDefaultBearingPlates(ByRef MyI As ProjectInformation, ByVal OptSetTags As Boolean, ByRef BP As List(Of MOD_SlopeStabl.BearingPlate))
        Dim Maker As New MOD_SlopeStabl.BearingPlate(False)
        Maker.SetDefault(BP, MyI.UnitSystem, OptSetTags)
    End Sub

    ''' <summary>
    ''' Builds three slabs whose depths H and Tf are 6, 9 and 12, with section names "RE12X6",
    ''' "RE12X9" and "RE12X12". Unlike the tiebacks, these take material index 0.
    ''' </summary>
    Public Sub SetDefaultSlabs(ByRef MyI As ProjectInformation, ByRef Slabs() As ConcreteSection, ByRef P3 As Project3D_Deep)
        ReDim Preserve Slabs(2)
        For i As Integer = 0 To 2
            Slabs(i) = New ConcreteSection(0)
            Slabs(i).nLtop = 0
            Slabs(i).nLbot = 0
            Slabs(i).UseMultipleLayers = False
            ' The layers are reset before layer 0 is filled below, so the reset cannot overwrite
            ' those values.
            SlabResetReinforcementLayers(Slabs(i), 0, 0)
            Slabs(i).Name = "Slab " & i
            Slabs(i).Section = "RE12X" & 6 + i * 3
            Slabs(i).Type = ConcreteSection.ConcSectionTypes.RectangularSection ' Slab
            Slabs(i).MyColor = Color.LightGray
            Slabs(i).Fc = P3.Concrete(0).Fc
            Slabs(i).Fy = P3.RebarSteel(0).Ft(0)
            Slabs(i).E = P3.Concrete(0).E
            Slabs(i).H = 6 + i * 3
            ' Bf and Tw are set to MyI.ConvLD. Then A = Bf·H, Ixx = Bf·H³/12 and Iyy = Bf³·H/12,
            ' so for H = 6, A = 6·Bf and Ixx = 18·Bf.
            Slabs(i).Bf = MyI.ConvLD
            Slabs(i).A = Slabs(i).Bf * Slabs(i).H
            Slabs(i).Tf = 6 + i * 3
            Slabs(i).Tw = MyI.ConvLD
            Slabs(i).Ixx = Slabs(i).Bf * Slabs(i).H ^ 3 / 12
            Slabs(i).Iyy = Slabs(i).Bf ^ 3 * Slabs(i).H / 12

            Slabs(i).RStop(0).C = 2.0
            Slabs(i).RSbot(0).C = 2.0
            Slabs(i).RStop(0).N = 2.0
            Slabs(i).RSbot(0).N = 2.0
            ' The top and bottom layers each hold 2 bars of "#6" taken from Rebars, and each
            ' layer's Ast is the bar count times one bar's area.
            Slabs(i).RStop(0).R = RebarFrom(Rebars, "#6")
            Slabs(i).RSbot(0).R = RebarFrom(Rebars, "#6")
            ' Self-weight is the section area times Concrete(0).g times ConvDX squared.
            Slabs(i).W = Slabs(i).A * P3.Concrete(0).g * MyI.ConvDX ^ 2
            Slabs(i).RStop(0).Ast = Slabs(i).RStop(0).N * Slabs(i).RStop(0).R.Ast
            Slabs(i).RSbot(0).Ast = Slabs(i).RSbot(0).N * Slabs(i).RSbot(0).R.Ast

            ' Capacity comes from Pu_RectSlab, and the allowable value is that capacity divided by
            ' 1.7, so 170.0 gives 100.0. Mmax uses Fb of ConcreteCodes(0).
            Slabs(i).Fmax = Math.Round(Pu_RectSlab(Slabs(i), 0, 0, 0, MyI.UnitSystem), 1)
            Slabs(i).Fall = Math.Round(Slabs(i).Fmax / 1.7, 1)
            Slabs(i).Mmax = Math.Round(Mn_Conc_Rect(Slabs(i), False, ConcreteCodes(0).Fb, MyI.UnitSystem), 1)
            Slabs(i).ConcMatIndex = 0
            Slabs(i).RebarMatIndex = 0
        Next i
    End Sub
    ''' <summary>
    ''' Module-level spring table that starts with one slot; SetDefaultSprings rebuilds it.
    ''' </summary>
    Public Springs(0) As Spring
    ''' <summary>
    ''' ReDim drops any previous springs. kNL receives the four values √(500·i) + 1, which are 1,
    ''' 23.36, 32.62 and 39.73 to two decimals.
    ''' </summary>
    Public Sub SetDefaultSprings()
        ReDim Springs(0)
        ReDim Preserve Springs(0).kNL(3)
        For i As Integer = 0 To 3
            Springs(0).kNL(i) = (i * 500) ^ 0.5 + 1.0
        Next
        Springs(0).Kfix = 100.0
        Springs(0).Name = "Custom Spring 0"
    End Sub

    Public Sub SetDefaultSurcharges(ByRef DS As DesignSection)
    End Sub
    ''' <summary>
    ''' Replaces the whole array with one new surcharge whose stage data is sized to the design
    ''' section's stage count.
    ''' </summary>
    Public Sub RedimMySurcharges(ByRef SUR() As Surcharge, ByRef DS As DesignSection)
        ReDim SUR(0)
        SUR(0) = New Surcharge
        SUR(0).RedimPreserveStages(DS.GetNumberOfStages)
        SUR(0).Name = 0
    End Sub
    ''' <summary>
    ''' Creates a surcharge when none exists, so callers may pass an unset reference, and then sizes
    ''' its stage data to Nstages.
    ''' </summary>
    Public Sub Redim_SurchargeNstages(ByRef SUR As Surcharge, ByVal Nstages As Integer)
        If SUR Is Nothing Then SUR = New Surcharge
        SUR.RedimPreserveStages(Nstages)
    End Sub

    ''' <summary>
    ''' Non-surface surcharges return unchanged. Surface ones are handed to the overload that also
    ''' takes DS.Staging.
    ''' </summary>
    Public Sub AdjustSurfaceSurcharge(ByRef MyS As Surcharge, ByRef DS As DesignSection)
        'verify to for surface surcharge
        If MyS.IsSurface = False Then Exit Sub
        AdjustSurfaceSurcharge(MyS, DS.Staging, DS)

    End Sub

End Module
End Namespace
