Imports DeepEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_PARATIE
    ''' <summary>
    ''' Command text for a design section with soil zones. The boring is first refined with
    ''' PAR_SynthesizeBoringForSoilZones so that every zone boundary met at the walls is a layer
    ''' top, and the file is built by Generate_PARAGEN_FILE_NEW on that boring. Then, per stage,
    ''' the modulus of each layer on the left (u) and right (d) side is taken from the soil the
    ''' active zones place there, and the changes against the base modulus (or the previous stage)
    ''' are written as stiffness factor commands before that stage's ENDSTEP. With custom layer
    ''' lines the layers come from the lines, and no zone stiffness changes are added.
    ''' </summary>
    Public Function Generate_PARAGEN_FILE_NEW_SoilZones(ByRef ST As List(Of Stage), ByRef SP As List(Of Support), ByVal MyI As ProjectInformation, ByVal MyB As Boring, ByVal UseZeroStage As Boolean, ByRef MySoils As List(Of Soil), ByVal SoilCodeIndex1 As Integer, ByRef DS As DesignSection, ByRef UseIB() As Boolean, ByRef LoadWindexB() As Integer, ByRef ZItop() As Double, ByRef ZIbot() As Double, ByRef PIbot() As Double, ByRef MC() As StructuralMaterial, ByRef MST() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MUSER() As StructuralMaterial, ByRef DS_index As Integer, ByRef qBase() As Double, ByRef xBase() As Double, ByRef ImpactF() As Double, ByRef OptionIgnoreComments As Boolean, ByRef UseCustomLineMode As Boolean, ByRef MyXML() As MyXML_Result, ByRef ArchPress1_I(,) As Double, ByRef ArchPress1_J(,) As Double, ByRef ArchPress2_I(,) As Double, ByRef ArchPress2_J(,) As Double, ByRef ELwall1() As Double, ByRef ELwall2() As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
        Dim MyBz As Boring = PAR_SynthesizeBoringForSoilZones(MyB, DS.Staging(0).MyWall, ST, DS, MySoils)
        Dim S As String = Generate_PARAGEN_FILE_NEW(ST, SP, MyI, MyBz, UseZeroStage, MySoils, SoilCodeIndex1, DS, UseIB, LoadWindexB, ZItop, ZIbot, PIbot, MC, MST, MREB, MUSER, DS_index, qBase, xBase, ImpactF,
                                                    OptionIgnoreComments, UseCustomLineMode, MyXML, ArchPress1_I, ArchPress1_J, ArchPress2_I, ArchPress2_J, ELwall1, ELwall2, MyScratch, P3, 0)
        If UseCustomLineMode OrElse DS.SoilZones.Count = 0 OrElse S = "" Then Return S

        ' MyBz now holds the layers as written to the file (the generator refines it in place).
        Dim Ebase(), KzBase() As Double
        PAR_GenerateEbase(MyBz, MySoils, Ebase, KzBase)
        Dim NL As Integer = MyBz.Nlayers()
        Dim nS As Integer = ST.Count - 1
        Dim Stars As String = "    "
        Dim WallNames() As String = {"Leftwall", "Rightwall"}
        Dim nW As Integer = If(DS.UseRightWall, 1, 0)
        For w As Integer = 0 To nW
            Dim X1 As Double = DS.Staging(w).S(0).GetSurfaceELleftX
            Dim X2 As Double = DS.Staging(w).S(0).SurfaceR(0).X
            Dim EU(NL, nS), ED(NL, nS) As Double
            For k As Integer = 0 To nS
                PAR_ZoneModuliAtX(MyBz, k, X1, MySoils, DS, EU)
                PAR_ZoneModuliAtX(MyBz, k, X2, MySoils, DS, ED)
            Next
            For k As Integer = 0 To nS
                Dim cmd As String = PAR_GenerateStiffnessChangeForSoilZones(k, EU, ED, EU, ED, Stars, "L", MyBz, Ebase)
                If cmd = "" Then Continue For
                Dim Marker As String = "ENDSTEP" & vbCrLf & "*END DATA FOR STAGE " & k & " NAME: "
                Dim iPos As Integer = S.IndexOf(Marker, StringComparison.Ordinal)
                If iPos < 0 Then Continue For
                Dim Block As String = ""
                If Not OptionIgnoreComments Then Block &= Stars & "*23.Z: SOIL ZONE STIFFNESS CHANGES" & vbCrLf
                Block &= Stars & "setwall " & WallNames(w) & vbCrLf & cmd
                If Not Block.EndsWith(vbLf) Then Block &= vbCrLf
                S = S.Insert(iPos, Block)
            Next
        Next
        Return S
    End Function

    ''' <summary>
    ''' Fills column MyN of E with the modulus of the soil that the zones active in stage MyN
    ''' place at mid-height of each layer of MyB (the last layer down to the model bottom) at
    ''' station x; layers outside every zone keep their own soil's modulus.
    ''' </summary>
    Private Sub PAR_ZoneModuliAtX(ByRef MyB As Boring, ByVal MyN As Integer, ByVal x As Double, ByRef SL As List(Of Soil), ByRef DS As DesignSection, ByRef E(,) As Double)
        Dim B1 As New Boring
        MyB.CopyTo(B1)
        SoilZone.AdjustBoringForZones(B1, MyN, x, SL, DS.SoilZones)
        Dim NL As Integer = MyB.Nlayers()
        For j As Integer = 1 To NL
            Dim MyY As Double
            If j = NL Then
                MyY = 0.5 * (MyB.EL(j) + DS.ProjectInfo.Bottom)
            Else
                MyY = 0.5 * (MyB.EL(j) + MyB.EL(j + 1))
            End If
            E(j, MyN) = SL(B1.MyLayers(B1.LayerIndexAtEL(MyY)).LayerIndx).E
        Next
    End Sub
End Module
End Namespace
