' Module-level procedures manage a design section's list of soil reinforcements. They add and
' remove items, seed the steel strip, geogrid and geotextile catalogs with one default section
' each, run per-inclusion setup, and write or read the list in the text project format.
' SoilrEINF_SetElementsAll splits each inclusion into nodes and computes structural capacities. It
' must run before SoilReinf_SetUltSkin, which writes stage results into the arrays it sized.
Namespace DEEPEX2014
Public Module MOD_SoilReinforcement

    ''' <summary>
    ''' The new inclusion spans every stage, is active from MyN onward, and gets type 0 and catalog
    ''' index 0. Its name uses its 1-based position, so the third becomes Reinforcement 3.
    ''' </summary>
    Sub AddSoilReinforcement(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef X1 As Double, ByRef Z1 As Double, ByRef X2 As Double, ByRef Z2 As Double)
        Dim n, nth As Integer
        nth = DS.GetNumberOfStages()
        DS.SoilReinforcements.Add(New SoilReinforcement(nth, MyN, X1, Z1, X2, Z2, 0, 0, DS.ProjectInfo.UnitSystem))
        n = DS.SoilReinforcements.Count() - 1
        DS.SoilReinforcements.Item(n).Name = "Reinforcement " & n + 1
    End Sub
    ''' <summary>
    ''' An index outside the list is ignored.
    ''' </summary>
    Sub DeleteSoilReinforcement(ByRef SL As List(Of SoilReinforcement), ByRef MyN As Integer)
        Try
            SL.RemoveAt(MyN)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the catalog chosen by MyType (0 steel strips, 1 geogrids, 2 geotextiles) with one
    ''' default section. It converts that section with DetermineUnitConvertor(1, ...) when the
    ''' project's unit system number exceeds 1. Strip area Ac is width times thickness, and Fy and E
    ''' come from the first steel material.
    ''' </summary>
    Sub CreateStructuralSections(ByRef MyType As Integer, ByRef P3 As Project3D_Deep)
        Dim U As UnitConversion
        Select Case MyType
            Case 0
                P3.SteelStrips.Clear()
                P3.SteelStrips.Add(New SteelStrip)
                P3.SteelStrips(0).Name = "SteelStrip 0"
                P3.SteelStrips(0).b = 2.0#
                P3.SteelStrips(0).Ec = 0.25
                P3.SteelStrips(0).SteelStripType = 2
                P3.SteelStrips(0).Rebar_mat_index = 0
                P3.SteelStrips(0).Ac = P3.SteelStrips(0).b * P3.SteelStrips(0).Ec
                P3.SteelStrips(0).Fy = P3.Steel(0).Ft(0)
                P3.SteelStrips(0).E = P3.Steel(0).E
                If P3.GeneralInfo.UnitSystem > 1 Then
                    U = DetermineUnitConvertor(1, P3.GeneralInfo.UnitSystem)
                    For Each S As SteelStrip In P3.SteelStrips
                        S.ModifyUnits_SteelStrip(U, True)
                    Next
                End If
            Case 1
                P3.GeoGrids.Clear()
                P3.GeoGrids.Add(New GeoGrid())
                P3.GeoGrids(0).Name = "Geogrid 0"
                P3.GeoGrids(0).Is_Unixial = False
                P3.GeoGrids(0).LL = 70
                P3.GeoGrids(0).LW = 8.0#
                P3.GeoGrids(0).Polymer = "PP"
                P3.GeoGrids(0).TJ = 0.5
                P3.GeoGrids(0).TLR = 0.22
                P3.GeoGrids(0).TTR = 0.13
                P3.GeoGrids(0).Uweight = 0.22
                P3.GeoGrids(0).AL = 3.9
                P3.GeoGrids(0).AT = 3.9
                P3.GeoGrids(0).WLR = 0.23
                P3.GeoGrids(0).WTR = 0.28
                P3.GeoGrids(0).carbon = 2
                P3.GeoGrids(0).ULS = 30
                P3.GeoGrids(0).J = 250.0#
                If P3.GeneralInfo.UnitSystem > 1 Then
                    U = DetermineUnitConvertor(1, P3.GeneralInfo.UnitSystem)
                    For Each G As GeoGrid In P3.GeoGrids
                        G.ModifyUnits_GeoGrid(U, True)
                    Next
                End If
            Case 2
                P3.Geotextiles.Clear()
                P3.Geotextiles.Add(New Geotextile)
                P3.Geotextiles(0).Name = "Geotextile 0"
                P3.Geotextiles(0).LL = 100
                P3.Geotextiles(0).LW = 4.4
                P3.Geotextiles(0).LTS = 200
                P3.Geotextiles(0).TTS = 50
                P3.Geotextiles(0).Strain = 10
                P3.Geotextiles(0).Creep = 127
                P3.Geotextiles(0).Polymer = "high tenacity polyester"
                P3.Geotextiles(0).Uweight = 0.48
                P3.Geotextiles(0).J = 250.0#
                If P3.GeneralInfo.UnitSystem > 1 Then
                    U = DetermineUnitConvertor(1, P3.GeneralInfo.UnitSystem)
                    For Each G As Geotextile In P3.Geotextiles
                        G.ModifyUnits_Geotextile(U, True)
                    Next
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Seeds the steel strip, geogrid and geotextile catalogs in turn.
    ''' </summary>
    Sub SetDefaultSoilreinforcement(ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)
        CreateStructuralSections(STEEL_STRIP_SECTION, P3)
        CreateStructuralSections(STR_GEOGRID_SECTION, P3)
        CreateStructuralSections(GEOTEXTILE_SECTION, P3)
    End Sub
    ''' <summary>
    ''' Order matters: SetSoilReinfElements sizes PultSTR and PallSTR before the STR calculation
    ''' fills them. An exception stops the remaining inclusions silently.
    ''' </summary>
    Sub SoilrEINF_SetElementsAll(ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef UserSoilCode As Integer, ByRef P3 As Project3D_Deep)
        Dim i, n, nst As Integer
        If DS.SoilReinforcements Is Nothing Then Exit Sub
        Try
            n = DS.SoilReinforcements.Count - 1
            nst = DS.GetNumberOfStages()
            For i = 0 To n
                DS.SoilReinforcements(i).SetSoilReinfElements(nst, DS.SoilReinforcements(i).nDIV, DS.SoilReinforcements(i).DL)
                DS.SoilReinforcements(i).CalculateSTR_AllStages_OneSoilReinf(DS, DS.SoilReinforcements(i), tempUserCode, UserSoilCode, P3)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Needs the node arrays from SoilrEINF_SetElementsAll. Inactive inclusions keep their previous
    ''' results for the stage, and an exception stops the rest.
    ''' </summary>
    Sub SoilReinf_SetUltSkin(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode, ByRef MySoils As List(Of Soil), ByRef MyB As Boring, ByRef UseCustomlineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef P3 As Project3D_Deep)
        Dim i, n, nst As Integer
        If DS.SoilReinforcements Is Nothing Then Exit Sub
        Try
            n = DS.SoilReinforcements.Count() - 1
            nst = DS.GetNumberOfStages()
            For i = 0 To n
                If DS.SoilReinforcements(i).IsActive(MyN) Then
                    DS.SoilReinforcements(i).SetSoilReinfSkinFrictionsAtEachNode(MyN, DS, MyB, MySoils, tempUserCode, UseCustomlineMode, UseSlopeCodeB, P3)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends a header line, the last list index (-1 when the list cannot be read), each
    ''' inclusion's record, then an end marker. SoilReinfFromString expects this layout.
    ''' </summary>
    Sub SoilReinfToString(ByRef DS As DesignSection, ByRef DIVS As String, ByRef e As String, ByRef MyVER As Double)
        Dim i, n As Integer
        Dim etemp As String
        Try
            n = DS.SoilReinforcements.Count() - 1
        Catch ex As Exception
            n = -1
        End Try
        e = e & "*SOIL REINFORCEMENT DATA*" & vbNewLine
        e = e & n & vbNewLine
        If n >= 0 Then
            For i = 0 To n
                etemp = DS.SoilReinforcements(i).ToString(DIVS, MyVER)
                e = e & etemp
            Next
        End If
        e = e & "*END SOIL REINFORCEMENT DATA*" & vbNewLine
    End Sub
    ''' <summary>
    ''' Clears the list; only for format versions above 9.02 does it skip the header line, read the
    ''' last index, rebuild each inclusion from its record and consume the end marker. Each
    ''' inclusion starts with one stage, and FromString resizes the arrays. For older versions the
    ''' list stays empty and the cursor n does not move.
    ''' </summary>
    Sub SoilReinfFromString(ByRef e As String, ByRef n As Integer, ByRef DS As DesignSection, ByRef DIVS As String, ByRef MyVer As Double)
        Dim i, nn As Integer
        Dim WholeString As String
        DS.SoilReinforcements.Clear()
        If MyVer > 9.02 Then
            WholeString = GetTextToCharNew(e, n, vbNewLine)
            WholeString = GetTextToCharNew(e, n, vbNewLine)
            nn = CInt(WholeString)
            If nn >= 0 Then
                For i = 0 To nn
                    DS.SoilReinforcements.Add(New SoilReinforcement(0, 0, 0, 0, 0, 0, 0, 0, 0))
                    DS.SoilReinforcements(i).FromString(n, e, DIVS, MyVer)
                Next
            End If
            WholeString = GetTextToCharNew(e, n)
        End If
    End Sub
End Module
End Namespace
