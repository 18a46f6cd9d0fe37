' Holds the settings for a 3D finite-element run of a project and the result envelopes used to
' colour beam and shell output. FEM3D_Model_properties keeps the mesh level, the model boundary
' box, soil options and display toggles. It writes a subset of them to XML and reads them back,
' then rebuilds the derived mesh factors and fills in a default minimum cohesion for files that
' lack that setting. EulerBeamResults3D gathers running minima and maxima of beam displacements,
' rotations and internal forces. Its lookup helpers all share one result-index mapping from 0 to
' 11. shellDKTResults3D is a set of parallel per-point arrays sized in one call.
Imports System.Xml
Imports DEEPEX2014.DoubleExMath
Imports MimicsDll

Namespace DEEPEX2014
''' <summary>
''' Settings object for one 3D model. Some fields are persisted, some are derived from others, and
''' some, such as the Hide flags, are only defaults held in memory.
''' </summary>
Public Class FEM3D_Model_properties
    'results extraction from WP
    Public UseFEM3D As Boolean = False
    '
    Public FE_MeshDiscritization3D As Integer = 1
    '
    Public FE_UserdefinedMesh3D As Boolean = False
    '
    Public FE_soilmesh3D As Double = 5
    '
    Public Soilrefinement As Double
    ''' <summary>
    ''' The two reference factors are always set together with Soilrefinement by
    ''' AdjustAutomaticMeshFactors and are not saved to XML, so they follow FE_MeshDiscritization3D.
    ''' </summary>
    Public cref_Beam As Double
    Public cref_Slab As Double
    '
    Public Xmin As Double
    ''' <summary>
    ''' The plan box is bounded on both sides in X and Y, but only from below in Z; there is no
    ''' Zmax.
    ''' </summary>
    Public Ymin As Double
    Public Zmin As Double
    Public Xmax As Double
    Public Ymax As Double
    '
    Public FEMenableK0Conditions As Boolean = True
    Public FE_HardeningSoil_Solution As Integer = 1
    '
    Public extrudeView As Boolean = True
    Public Show2DSoilCutSections As Boolean = True
    '
    Public HideSoil As Boolean = False
    ''' <summary>
    ''' None of the Hide flags are written by WriteToXML, so after a load they keep the values given
    ''' here.
    ''' </summary>
    Public HideLayers As Boolean = False
    Public HideExcavationWalls As Boolean = False
    Public HideExcavationWalers As Boolean = False
    Public HideExcavationStruts As Boolean = False
    Public HideExcavationSlabs As Boolean = False
    Public HideExcavationAnchors As Boolean = False
    Public HideBuildings As Boolean = False
    Public HideWaterTable As Boolean = False
    Public HidePlaneLoadsSoil As Boolean = False
    Public HideFoundations As Boolean = False
    Public HideTrainTracks As Boolean = False
    Public HideBolts As Boolean = False
    Public HideTunnelLinings As Boolean = False
    '
    Public UseMinimumCohesion As Boolean = True
    ''' <summary>
    ''' The 0.0 default rarely survives loading, because ReadXML replaces it whenever the file has
    ''' no UseMinimumCohesion element.
    ''' </summary>
    Public MinCohesion As Double = 0.0
    '
    Public ViewMaxScalesAllStages As Boolean = False
    '
    Public ModelWallSegmentsAsSingleItems As Boolean = False
    '
    Public Sub New()
        ' With the default level 1 this sets Soilrefinement to 10 and both reference factors to 2,
        ' then opens a 120 by 120 plan box with a bottom 50 below zero.
        AdjustAutomaticMeshFactors()
        Xmin = -60
        Xmax = 60
        Ymin = -60
        Ymax = 60
        Zmin = -50
    End Sub
    '
    Public Sub AdjustBoundaries(ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByRef zmin As Double)
        ' USED IN WORKPLAN
        Me.Xmin = xmin
        ' The arguments are passed ByRef but are only read, so the caller's variables are left
        ' unchanged.
        Me.Xmax = xmax
        Me.Ymin = ymin
        Me.Ymax = ymax
        Me.Zmin = zmin
    End Sub
    '
    Friend Sub AdjustBoundariesFromWorldPerimeter(ByRef project As MOD_3D_Project.Project3D_Deep)
        ' Starting values of plus and minus 1e7 act as sentinels, so the first node replaces them.
        ' If NODES_VAR is empty, X and Y keep these sentinels.
        Xmin = 10000000
        Ymin = Xmin
        Zmin = Xmin
        Xmax = -10000000
        Ymax = Xmax
        ' n is Count minus 1, so a loop from 0 to -1 runs no times when there are no nodes.
        Dim n As Integer = project.NODES_VAR.Count - 1
        For i As Integer = 0 To n
            Xmin = Math.Min(Xmin, project.NODES_VAR(i).X)
            Ymin = Math.Min(Ymin, project.NODES_VAR(i).Y)
            Xmax = Math.Max(Xmax, project.NODES_VAR(i).X)
            Ymax = Math.Max(Ymax, project.NODES_VAR(i).Y)
        Next i
        n = project.DesignSections.Count - 1
        For i As Integer = 0 To n
        Next i

        ' Zmin still holds 1e7 at this point, so in practice it becomes the project bottom
        ' returned by ReturnProjectBottom.
        Zmin = Math.Min(Zmin, project.ReturnProjectBottom(True))

    End Sub
    '
    Public Sub AdjustAutomaticMeshFactors()
        ' Maps the mesh level to a soil refinement value and element reference factors; a finer
        ' level raises refinement and lowers the factors. For example, level 3 gives 18 and 0.8. A
        ' level outside 0 to 4 leaves the previous values unchanged.
        Select Case FE_MeshDiscritization3D
            Case 0 'very coarse mesh
                Soilrefinement = 6.0R
                cref_Beam = 4
                cref_Slab = 4
            Case 1 'coarse mesh
                Soilrefinement = 10.0R
                cref_Beam = 2
                cref_Slab = 2
            Case 2 'normal mesh
                Soilrefinement = 14.0R
                cref_Beam = 1
                cref_Slab = 1
            Case 3 'fine mesh
                Soilrefinement = 18.0R
                cref_Beam = 0.8
                cref_Slab = 0.8
            Case 4 'very fine mesh
                Soilrefinement = 26.0R
                cref_Beam = 0.6
                cref_Slab = 0.6
        End Select
    End Sub
    '
    Public Function getLmnq()
        ' Returns 9 when the project unit system is 1 and 3 otherwise. With no As clause, the
        ' result is typed Object.
        If Project3D.GeneralInfo.UnitSystem = 1 Then
            Return 9
        Else
            Return 3
        End If
    End Function
    '
    Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
        ' Writes one element named by GENNAME, tagged with an ID attribute, and one child per
        ' persisted field. Booleans and numbers become strings by implicit conversion, which
        ' ReadXML reverses.
        wn.WriteStartElement(GENNAME)
        wn.WriteAttributeString("ID", ID)
        '-------------------------------
        wn.WriteElementString("FE_MeshDiscritization3D", FE_MeshDiscritization3D)
        wn.WriteElementString("FE_UserdefinedMesh3D", FE_UserdefinedMesh3D)
        wn.WriteElementString("FE_soilmesh3D", FE_soilmesh3D)
        wn.WriteElementString("UseFEM3D", UseFEM3D)
        wn.WriteElementString("extrudeView", extrudeView)
        wn.WriteElementString("Show2DSoilCutSections", Show2DSoilCutSections)
        ' Soilrefinement and the reference factors are deliberately absent, since ReadXML
        ' recomputes them from the mesh level.
        wn.WriteElementString("Xmin", Xmin)
        wn.WriteElementString("Ymin", Ymin)
        wn.WriteElementString("Zmin", Zmin)
        wn.WriteElementString("Xmax", Xmax)
        wn.WriteElementString("Ymax", Ymax)
        '
        wn.WriteElementString("FEMenableK0Conditions", FEMenableK0Conditions)
        wn.WriteElementString("FE_HardeningSoil_Solution", FE_HardeningSoil_Solution)
        wn.WriteElementString("UseMinimumCohesion", UseMinimumCohesion)
        wn.WriteElementString("MinCohesion", MinCohesion)
        '
        wn.WriteElementString("ViewMaxScalesAllStages", ViewMaxScalesAllStages)
        '
        wn.WriteElementString("ModelWallSegmentsAsSingleItems", ModelWallSegmentsAsSingleItems)
        '
        wn.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads the child nodes of a saved element. Unknown names are ignored, and any field whose
    ''' element is missing keeps its current value.
    ''' </summary>
    Public Sub ReadXML(ByRef wn1 As XmlNodeList)
        ' Records whether the file contained UseMinimumCohesion; files without it get the default
        ' cohesion setup after the loop.
        Dim oldStifferForce As Boolean = False
        For Each n1 As XmlNode In wn1
            Select Case n1.LocalName
                Case "FE_MeshDiscritization3D"
                    FE_MeshDiscritization3D = n1.InnerText
                Case "FE_UserdefinedMesh3D"
                    FE_UserdefinedMesh3D = n1.InnerText
                Case "FE_soilmesh3D"
                    FE_soilmesh3D = n1.InnerText
                Case "UseFEM3D"
                    UseFEM3D = n1.InnerText
                Case "extrudeView"
                    extrudeView = n1.InnerText
                Case "Show2DSoilCutSections"
                    Show2DSoilCutSections = n1.InnerText
                Case "Xmin"
                    Xmin = n1.InnerText
                Case "Ymin"
                    Ymin = n1.InnerText
                Case "Zmin"
                    Zmin = n1.InnerText
                Case "Xmax"
                    Xmax = n1.InnerText
                Case "Ymax"
                    Ymax = n1.InnerText
                Case "FEMenableK0Conditions"
                    FEMenableK0Conditions = n1.InnerText
                Case "FE_HardeningSoil_Solution"
                    FE_HardeningSoil_Solution = n1.InnerText
                Case "UseMinimumCohesion"
                    UseMinimumCohesion = n1.InnerText
                    ' Only the presence of this element sets the flag, whatever its value.
                    oldStifferForce = True
                Case "MinCohesion"
                    MinCohesion = n1.InnerText
                Case "ViewMaxScalesAllStages"
                    ViewMaxScalesAllStages = n1.InnerText
                Case "ModelWallSegmentsAsSingleItems"
                    ModelWallSegmentsAsSingleItems = n1.InnerText
            End Select
        Next n1
        ' Must run after the loop so the derived factors match the mesh level just read.
        AdjustAutomaticMeshFactors()
        ' When UseMinimumCohesion was absent, the cohesion floor is switched on and MinCohesion is
        ' overwritten, even if a MinCohesion element was read. Unit system 1 gives 30. Unit system
        ' 2 gives 0.5. Higher systems scale 0.5 by the stress factor from system 2, as returned by
        ' DetermineUnitConvertorStress.
        If oldStifferForce = False Then
            UseMinimumCohesion = True
            Select Case Project3D.GeneralInfo.UnitSystem
                Case 1 'metric
                    MinCohesion = 30.0R '30
                Case Else
                    MinCohesion = 0.5R '0.5[ksf]
                    If Project3D.GeneralInfo.UnitSystem > 2 Then
                        MinCohesion *= DetermineUnitConvertorStress(2, Project3D.GeneralInfo.UnitSystem)
                    End If
            End Select
        End If
    End Sub
End Class

''' <summary>
''' Running envelope of beam results. Call resetMinMax, feed values with the two update methods,
''' then query by result index.
''' </summary>
Public Class EulerBeamResults3D
    Public Dxmax As Double
    Public Dxmin As Double
    Public Dymax As Double
    Public Dymin As Double
    Public Dzmax As Double
    Public Dzmin As Double
    Public Rxmax As Double
    Public Rxmin As Double
    Public Rymax As Double
    Public Rymin As Double
    Public Rzmax As Double
    Public Rzmin As Double
    '
    Public Nmax As Double
    Public Nmin As Double
    Public Q1max As Double
    Public Q1min As Double
    Public Q2max As Double
    Public Q2min As Double
    Public M1max As Double
    Public M1min As Double
    Public M2max As Double
    Public M2min As Double
    Public Tmax As Double
    Public Tmin As Double
    '
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Displacement and rotation bounds start at plus and minus 1e7 so the first update replaces
    ''' them. Force bounds start at plus and minus 10, and T and moment bounds at plus and minus 1,
    ''' so those ranges never shrink below that window. For example, if every N value lies between
    ''' -3 and 4, Nmin stays -10 and Nmax stays 10.
    ''' </summary>
    Public Sub resetMinMax()
        Dxmax = -1.0E+07
        Dxmin = 1.0E+07
        Dymax = -1.0E+07
        Dymin = 1.0E+07
        Dzmax = -1.0E+07
        Dzmin = 1.0E+07
        Rxmax = -1.0E+07
        Rxmin = 1.0E+07
        Rymax = -1.0E+07
        Rymin = 1.0E+07
        Rzmax = -1.0E+07
        Rzmin = 1.0E+07
        Nmax = 10
        Nmin = -10
        Q1max = 10
        Q1min = -10
        Q2max = 10
        Q2min = -10
        Tmax = 1
        Tmin = -1
        M1max = 1
        M1min = -1
        M2max = 1
        M2min = -1
    End Sub
    '
    Public Sub updateDuMinMax(ByRef ux As Double, ByRef uy As Double, ByRef uz As Double, ByRef rx As Double, ByRef ry As Double, ByRef rz As Double)
        ' Widens the six displacement and rotation ranges with one set of values. Arguments are
        ' only read despite ByRef.
        Dxmin = Math.Min(Dxmin, ux)
        Dymin = Math.Min(Dymin, uy)
        Dzmin = Math.Min(Dzmin, uz)
        Rxmin = Math.Min(Rxmin, rx)
        Rymin = Math.Min(Rymin, ry)
        Rzmin = Math.Min(Rzmin, rz)
        Dxmax = Math.Max(Dxmax, ux)
        Dymax = Math.Max(Dymax, uy)
        Dzmax = Math.Max(Dzmax, uz)
        Rxmax = Math.Max(Rxmax, rx)
        Rymax = Math.Max(Rymax, ry)
        Rzmax = Math.Max(Rzmax, rz)
    End Sub
    '
    Public Sub updatestressMinMax(ByRef N() As Double, ByRef Q1() As Double, ByRef Q2() As Double, ByRef T() As Double, ByRef M1() As Double, ByRef M2() As Double)
        ' Each array must have at least two entries; only indices 0 and 1 are read. Both are
        ' folded into the min and the max.
        Nmin = Math.Min(Math.Min(Nmin, N(0)), N(1))
        Q1min = Math.Min(Math.Min(Q1min, Q1(0)), Q1(1))
        Q2min = Math.Min(Math.Min(Q2min, Q2(0)), Q2(1))
        Tmin = Math.Min(Math.Min(Tmin, T(0)), T(1))
        M1min = Math.Min(Math.Min(M1min, M1(0)), M1(1))
        M2min = Math.Min(Math.Min(M2min, M2(0)), M2(1))
        '
        Nmax = Math.Max(Math.Max(Nmax, N(0)), N(1))
        Q1max = Math.Max(Math.Max(Q1max, Q1(0)), Q1(1))
        Q2max = Math.Max(Math.Max(Q2max, Q2(0)), Q2(1))
        Tmax = Math.Max(Math.Max(Tmax, T(0)), T(1))
        M1max = Math.Max(Math.Max(M1max, M1(0)), M1(1))
        M2max = Math.Max(Math.Max(M2max, M2(0)), M2(1))
    End Sub
    '
    Public Function getColor(ByRef v As Double, ByRef resIndex As Integer) As Color
        ' Index mapping shared by every lookup in this class: 0 N, 1 Q2, 2 Q1, 3 T, 4 M1, 5 M2, 6
        ' to 8 Dx, Dy, Dz, and 9 to 11 Rx, Ry, Rz. Note that 1 maps to Q2 and 2 to Q1.
        If resIndex = 0 Then
            Return Coloring.getColor(v, Nmin, Nmax, False)
        ElseIf resIndex = 1 Then
            Return Coloring.getColor(v, Q2min, Q2max, False)
        ElseIf resIndex = 2 Then
            Return Coloring.getColor(v, Q1min, Q1max, False)
        ElseIf resIndex = 3 Then
            Return Coloring.getColor(v, Tmin, Tmax, False)
        ElseIf resIndex = 4 Then
            Return Coloring.getColor(v, M1min, M1max, False)
        ElseIf resIndex = 5 Then
            Return Coloring.getColor(v, M2min, M2max, False)
        ElseIf resIndex = 6 Then
            Return Coloring.getColor(v, Dxmin, Dxmax, False)
        ElseIf resIndex = 7 Then
            Return Coloring.getColor(v, Dymin, Dymax, False)
        ElseIf resIndex = 8 Then
            Return Coloring.getColor(v, Dzmin, Dzmax, False)
        ElseIf resIndex = 9 Then
            Return Coloring.getColor(v, Rxmin, Rxmax, False)
        ElseIf resIndex = 10 Then
            Return Coloring.getColor(v, Rymin, Rymax, False)
        ElseIf resIndex = 11 Then
            Return Coloring.getColor(v, Rzmin, Rzmax, False)
        Else
            MsgBox("color not found for beam results.")
        End If
    End Function
    '
    Public Function getMaxAbsValue(ByRef resIndex As Integer) As Double
        ' Largest magnitude of the chosen range. For example, Nmin -25 and Nmax 12 give 25.
        If resIndex = 0 Then
            Return Math.Max(Math.Abs(Nmin), Math.Abs(Nmax))
        ElseIf resIndex = 1 Then
            Return Math.Max(Math.Abs(Q2min), Math.Abs(Q2max))
        ElseIf resIndex = 2 Then
            Return Math.Max(Math.Abs(Q1min), Math.Abs(Q1max))
        ElseIf resIndex = 3 Then
            Return Math.Max(Math.Abs(Tmin), Math.Abs(Tmax))
        ElseIf resIndex = 4 Then
            Return Math.Max(Math.Abs(M1min), Math.Abs(M1max))
        ElseIf resIndex = 5 Then
            Return Math.Max(Math.Abs(M2min), Math.Abs(M2max))
        ElseIf resIndex = 6 Then
            Return Math.Max(Math.Abs(Dxmin), Math.Abs(Dxmax))
        ElseIf resIndex = 7 Then
            Return Math.Max(Math.Abs(Dymin), Math.Abs(Dymax))
        ElseIf resIndex = 8 Then
            Return Math.Max(Math.Abs(Dzmin), Math.Abs(Dzmax))
        ElseIf resIndex = 9 Then
            Return Math.Max(Math.Abs(Rxmin), Math.Abs(Rxmax))
        ElseIf resIndex = 10 Then
            Return Math.Max(Math.Abs(Rymin), Math.Abs(Rymax))
        ElseIf resIndex = 11 Then
            Return Math.Max(Math.Abs(Rzmin), Math.Abs(Rzmax))
        End If
    End Function
    '
    Friend Function getDesctiption(ByRef soilFEMresults As Integer, ByRef project As Project3D_Deep)
        ' Builds the legend label for a result index. Indices 0 to 2 use the force unit, 3 to 5
        ' the moment unit, 6 to 8 the displacement unit, and 9 to 11 radians. Any other index
        ' gives an empty string.
        If soilFEMresults = 0 Then
            Return "N (" & project.GeneralInfo.UnitF & ")"
        ElseIf soilFEMresults = 1 Then
            Return "Q2 (" & project.GeneralInfo.UnitF & ")"
        ElseIf soilFEMresults = 2 Then
            Return "Q1 (" & project.GeneralInfo.UnitF & ")"
        ElseIf soilFEMresults = 3 Then
            Return "T (" & project.GeneralInfo.UnitM & ")"
        ElseIf soilFEMresults = 4 Then
            Return "M1 (" & project.GeneralInfo.UnitM & ")"
        ElseIf soilFEMresults = 5 Then
            Return "M2 (" & project.GeneralInfo.UnitM & ")"
            '
        ElseIf soilFEMresults = 6 Then
            Return "ux_global (" & project.GeneralInfo.UnitD & ")"
        ElseIf soilFEMresults = 7 Then
            Return "uy_global (" & project.GeneralInfo.UnitD & ")"
        ElseIf soilFEMresults = 8 Then
            Return "uz_global (" & project.GeneralInfo.UnitD & ")"
            '
        ElseIf soilFEMresults = 9 Then
            Return "rx_global (rad)"
        ElseIf soilFEMresults = 10 Then
            Return "ry_global (rad)"
        ElseIf soilFEMresults = 11 Then
            Return "rz_global (rad)"
        Else
            Return ""
        End If
    End Function
    '
    Public Function getminValue(ByRef FEMresults As Integer)
        ' Returns the lower bound for the same index mapping, or 0 for an unknown index. The
        ' result is typed Object because there is no As clause.
        If FEMresults = 0 Then
            Return Nmin
        ElseIf FEMresults = 1 Then
            Return Q2min
        ElseIf FEMresults = 2 Then
            Return Q1min
        ElseIf FEMresults = 3 Then
            Return Tmin
        ElseIf FEMresults = 4 Then
            Return M1min
        ElseIf FEMresults = 5 Then
            Return M2min
            '
        ElseIf FEMresults = 6 Then
            Return Dxmin
        ElseIf FEMresults = 7 Then
            Return Dymin
        ElseIf FEMresults = 8 Then
            Return Dzmin
            '
        ElseIf FEMresults = 9 Then
            Return Rxmin
        ElseIf FEMresults = 10 Then
            Return Rymin
        ElseIf FEMresults = 11 Then
            Return Rzmin
        Else
            Return 0
        End If
    End Function
    '
    Public Function getmaxValue(ByRef FEMresults As Integer)
        ' Upper-bound counterpart of getminValue, with the same mapping and the same 0 fallback.
        If FEMresults = 0 Then
            Return Nmax
        ElseIf FEMresults = 1 Then
            Return Q2max
        ElseIf FEMresults = 2 Then
            Return Q1max
        ElseIf FEMresults = 3 Then
            Return Tmax
        ElseIf FEMresults = 4 Then
            Return M1max
        ElseIf FEMresults = 5 Then
            Return M2max
            '
        ElseIf FEMresults = 6 Then
            Return Dxmax
        ElseIf FEMresults = 7 Then
            Return Dymax
        ElseIf FEMresults = 8 Then
            Return Dzmax
            '
        ElseIf FEMresults = 9 Then
            Return Rxmax
        ElseIf FEMresults = 10 Then
            Return Rymax
        ElseIf FEMresults = 11 Then
            Return Rzmax
        Else
            Return 0
        End If
    End Function
End Class

''' <summary>
''' Parallel arrays of shell results, one entry per point, all sized together by redimResults.
''' </summary>
Public Class shellDKTResults3D
    Public Sub New()
    End Sub
    Public s11() As Double
    Public s22() As Double
    Public s12() As Double
    '
    Public m11() As Double
    Public m22() As Double
    Public m12() As Double
    '
    Public q1() As Double
    Public q2() As Double
    ''' <summary>
    ''' ReDim without Preserve clears any previous contents and gives N + 1 entries, indices 0 to N.
    ''' For example, N = 3 yields four entries in each of the eight arrays.
    ''' </summary>
    Public Sub redimResults(ByRef N As Integer)
        ReDim s11(N)
        ReDim s22(N)
        ReDim s12(N)
        ReDim m11(N)
        ReDim m22(N)
        ReDim m12(N)
        ReDim q1(N)
        ReDim q2(N)
    End Sub
End Class
End Namespace
