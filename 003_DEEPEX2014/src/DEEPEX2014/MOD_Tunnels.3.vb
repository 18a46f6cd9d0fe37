' Picks, among the calculated design sections, the tunnel instance with the highest stress check
' and re-optimizes the reinforcement of its lining sections. It also defines the tunnel
' cross-section type with its defaults, circular analysis geometry, cloning and XML save and load.
' OptimizeTunnelInstanceLining gathers candidate (design section, tunnel instance) pairs and
' scores them through ReturnMaxStressCheck. It then passes the winner to
' OptimizeTunnelInstanceLiningBase, which takes the governing result per lining section and runs
' the RC solver on linings of type 0 or 1. The new linings come back in a list, and the shown code
' assigns nothing back to P3.Linings. TunnelSection objects share one static tag counter, which
' GetNextTag advances and ReadFromXML can overwrite.
Option Strict Off
Option Explicit On

Imports Deepex

Namespace DEEPEX2014
Partial Module MOD_Tunnels
    ''' <summary>
    ''' Returns True only when the chosen instance had at least one lining section optimized, and
    ''' returns False at once if design section nDES is not calculated. The list returned by the
    ''' base routine is only tested for Nothing and then dropped.
    ''' </summary>
    Public Function OptimizeTunnelInstanceLining(ByRef iTUNNEL As Integer, ByRef nDES As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
        If (P3.DesignSections(nDES).IsCalculated) = False Then Return False
        ' DES and TUN are parallel lists: entry k names tunnel instance TUN(k) of design section
        ' DES(k). Entry 0 is always the requested pair, which is the default winner.
        Dim DES As New List(Of Integer)
        Dim TUN As New List(Of Integer)
        ' VALCALC holds the distinct lining section ids used by the requested instance. It is
        ' passed to ReturnMaxStressCheck so every candidate is scored over the same set of ids.
        Dim VALCALC As New List(Of Integer)
        DES.Add(nDES)
        TUN.Add(iTUNNEL)
        With P3.DesignSections(nDES)
            For Each result In .TunnelInstances(iTUNNEL).TunnelResults
                If VALCALC.Contains(result.sectionId) = False Then VALCALC.Add(result.sectionId)
            Next
            If .TunnelInstances.Count > 1 Then
                For j = 0 To .TunnelInstances.Count - 1
                    If j <> iTUNNEL Then
                        ' A pair is added once per result whose section id is absent from VALCALC,
                        ' so one instance can appear several times in DES and TUN. VALCALC is not
                        ' extended here.
                        For Each result In .TunnelInstances(j).TunnelResults
                            If VALCALC.Contains(result.sectionId) = False Then
                                DES.Add(nDES)
                                TUN.Add(j)
                            End If
                        Next
                    End If
                Next
            End If
        End With
        ' GetUpperBound(0) > 0 means at least two design sections exist. Other sections are
        ' scanned only if calculated, and instance index iTUNNEL is skipped in every section, not
        ' only in nDES.
        If P3.DesignSections.GetUpperBound(0) > 0 Then
            For jj = 0 To P3.DesignSections.GetUpperBound(0)
                Dim iTD As Integer = jj
                If jj <> nDES Then
                    If P3.DesignSections(jj).IsCalculated = True Then
                        If P3.DesignSections(jj).TunnelInstances.Count > 0 Then
                            For i = 0 To P3.DesignSections(jj).TunnelInstances.Count - 1
                                If i <> iTUNNEL Then
                                    For Each result In P3.DesignSections(jj).TunnelInstances(i).TunnelResults
                                        If VALCALC.Contains(result.sectionId) = False Then
                                            DES.Add(iTD)
                                            TUN.Add(i)
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        End If
        Dim TT As Integer = TUN(0)
        Dim DD As Integer = DES(0)
        ' Only a strictly greater score replaces the current pair, so ties keep the earlier pair,
        ' starting with the requested one. Example: scores 0.8, 0.9, 0.9 select the second pair.
        If TUN.Count > 1 Then
            Dim maxrof As Double = P3.DesignSections(DD).TunnelInstances(TT).ReturnMaxStressCheck(VALCALC)
            Dim newrof As Double = 0.0#
            For i = 1 To DES.Count - 1
                newrof = P3.DesignSections(DES(i)).TunnelInstances(TUN(i)).ReturnMaxStressCheck(VALCALC)
                If newrof > maxrof Then
                    maxrof = newrof
                    TT = TUN(i)
                    DD = DES(i)
                End If
            Next
        End If
        ' iSECREPL collects the ids of linings the base routine optimized. It is a local list and
        ' is not returned.
        Dim iSECREPL As New List(Of Integer)
        Dim NS As List(Of LiningSection) = OptimizeTunnelInstanceLiningBase(P3.DesignSections(DD).TunnelInstances(TT), P3.DesignSections(DD), P3, iSECREPL)
        If NS IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Optimizes the reinforcement of each lining section used by T, using only that section's
    ''' governing result. Returns the new lining copies, or Nothing when DS is not calculated or no
    ''' section was optimized. Ids of optimized sections are appended to iSECREPLACE in the same
    ''' order as the returned list.
    ''' </summary>
    Public Function OptimizeTunnelInstanceLiningBase(ByRef T As MOD_Tunnels.TunnelInstance, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef iSECREPLACE As List(Of Integer)) As List(Of LiningSection)
        If DS.IsCalculated = False Then Return Nothing
        Dim SecIds As New List(Of Integer)
        Dim NewSections As New List(Of LiningSection)
        Dim iMaxRes As New List(Of Integer)
        ' iRes tracks the position in T.TunnelResults during grouping and is reused below as the
        ' loop index over iMaxRes.
        Dim iRes As Integer = -1
        ' FSwall is declared once outside the lining loop and starts at 0. A lining whose critical
        ' stage has UseWallFS false therefore reuses the value set for an earlier lining.
        Dim FSwall As Double
        Dim RCmessage As String

        'governing result of each lining section
        For Each res As TunnelSegmentResults In T.TunnelResults
            ' SecIds and iMaxRes are parallel: iMaxRes(k) is the index of the result with the
            ' largest StressCheckMax for SecIds(k), and the first result wins ties. Example:
            ' section ids 2, 5, 2 with checks 0.4, 0.9, 0.7 give SecIds {2, 5} and iMaxRes {2, 1}.
            iRes += 1
            If SecIds.Contains(res.sectionId) Then
                Dim iSec As Integer = SecIds.IndexOf(res.sectionId)
                Dim prevRes As TunnelSegmentResults = T.TunnelResults(iMaxRes(iSec))
                If res.StressCheckMax > prevRes.StressCheckMax Then iMaxRes(iSec) = iRes
            Else
                SecIds.Add(res.sectionId)
                iMaxRes.Add(iRes)
            End If
        Next

        'bar diameters
        Dim MinBarD As Double = 0.25
        Dim MaxBarD As Double = 1.25
        ' Unit system 1 keeps the default limits, and other systems scale them by ConvLD. Diameter
        ' limits read DS.ProjectInfo, while the spacing limits below read P3.GeneralInfo.
        If DS.ProjectInfo.UnitSystem > 1 Then
            MinBarD = DS.ProjectInfo.ConvLD * 0.006
            MaxBarD = DS.ProjectInfo.ConvLD * 0.032
        End If
        'bar spacing
        Dim MaxSpacing As Double = 12.0#
        Dim MinSpacing As Double = 3.0#
        If P3.GeneralInfo.UnitSystem > 1 Then MaxSpacing = P3.GeneralInfo.ConvLD * 0.25
        If P3.GeneralInfo.UnitSystem > 1 Then MinSpacing = P3.GeneralInfo.ConvLD * 0.1
        ' These are only starting values: for each lining, MinBars and MaxBars are recomputed from
        ' the section width and the spacing limits.
        Dim MinBars As Double = 1.0#
        Dim MaxBars As Double = 4.0#
        Dim SealBurstAs As Double = 0.0#
        ' -1 marks that no minimum steel area applies; it is replaced only when the tunnel has
        ' rings or a positive seal burst area.
        Dim MinAs As Double = -1.0#

        For iRes = 0 To iMaxRes.Count - 1
            Dim res As TunnelSegmentResults = T.TunnelResults(iMaxRes(iRes))
            ' The result's sectionId serves directly as the index into P3.Linings.
            Dim aLining As LiningSection = P3.Linings(res.sectionId)
            ' The same index selects an entry of these arrays, an entry of DS.Staging(0).S and the
            ' second dimension of Mi and Ni, so iCrit below names one critical column for all of
            ' them.
            Dim iMaxMST As Integer = Mod_Math.Array_FindMaxPoint(res.StressCheckMaxMST)
            Dim iMaxPST As Integer = Mod_Math.Array_FindMaxPoint(res.StressCheckMaxPST)
            SealBurstAs = 0.0#
            ' Only lining types 0 and 1 are optimized. Type 3 and any other type produce no new
            ' section.
            Select Case aLining.type
                Case 0, 1
                    MinAs = -1.0#
                    If T.Rings.Count > 0 Then
                        ' Half of the TBM minimum reinforcement becomes the per-width floor for
                        ' steel area.
                        MinAs = 0.5 * T.ReturnMinTBMreinf()
                        T.ReturnMinSealBurstReinforcement()
                    End If
                    Dim iCrit As Integer = iMaxMST
                    Dim MaxCheck As Double = res.StressCheckMaxMST(iMaxMST)
                    ' PST governs only when it is strictly greater than MST, so on equality the
                    ' MST index is kept. A MaxCheck of zero or less skips the lining entirely.
                    If res.StressCheckMaxPST(iMaxPST) > res.StressCheckMaxMST(iMaxMST) Then
                        iCrit = iMaxPST
                        MaxCheck = res.StressCheckMaxPST(iMaxPST)
                    End If
                    If MaxCheck > 0 Then
                        If DS.Staging(0).S(iCrit).UseWallFS Then FSwall = DS.Staging(0).S(iCrit).FS_STR_Wall
                        Dim CS As MOD_ConcreteSections.ConcreteSection = P3.Linings(res.sectionId).getconcreteSection()
                        ' The concrete code is always taken from design section 0, not from DS.
                        Dim iCode As Integer = P3.DesignSections(0).ConcCodeIndex
                        ' Material strengths must be set on the section before Pass_Fcd_Fyd
                        ' derives the design values for the chosen code.
                        CS.SetFcFy(P3.Concrete, P3.RebarSteel)
                        CS.Pass_Fcd_Fyd(MOD_Concrete.ConcreteCodes(iCode))
                        SealBurstAs = T.ReturnMinSealBurstReinforcement()
                        ' MinAs and SealBurstAs are per unit width, so both are multiplied by
                        ' Bf·ConvDX. Example: a TBM minimum of 0.8 gives MinAs 0.4; with Bf·ConvDX
                        ' = 1 and SealBurstAs 0.6, MinAs becomes 0.6. Without rings MinAs stays
                        ' -1, and any positive SealBurstAs replaces it.
                        If MinAs > 0 Then MinAs *= CS.Bf * DS.ProjectInfo.ConvDX
                        If SealBurstAs > 0 Then
                            SealBurstAs *= CS.Bf * DS.ProjectInfo.ConvDX
                            MinAs = Math.Max(SealBurstAs, MinAs)
                        End If
                        ' Both load cases use the same safety factor, FSwall.
                        Dim FS(1) As Double
                        Mod_Math.ArraySetVal(FS, FSwall)
                        Dim Loads(1) As MOD_Loads.BeamLoad
                        ' Two load cases are built: the rows with the largest and the smallest
                        ' moment Mi in column iCrit, each with its matching axial force Ni. Both
                        ' are scaled from per-width values to the section width, the same way as
                        ' MinAs.
                        Dim iLoad1 As Integer = Mod_Math.DoubleArray_FindMaxPoint(res.Mi, iCrit)
                        Dim iLoad2 As Integer = Mod_Math.DoubleArray_FindMinPoint(res.Mi, iCrit)
                        Loads(0).Mx = res.Mi(iLoad1, iCrit) * CS.Bf * DS.ProjectInfo.ConvDX
                        Loads(0).P = res.Ni(iLoad1, iCrit) * CS.Bf * DS.ProjectInfo.ConvDX
                        Loads(1).Mx = res.Mi(iLoad2, iCrit) * CS.Bf * DS.ProjectInfo.ConvDX
                        Loads(1).P = res.Ni(iLoad2, iCrit) * CS.Bf * DS.ProjectInfo.ConvDX
                        Dim RC As New MOD_RCsolver_Calculations.RCsolver
                        ' Bar count limits follow from spacing. Example: Bf 12 with spacings 12
                        ' and 3 gives 1 to 4 bars, the same as the defaults.
                        MinBars = CS.Bf / MaxSpacing
                        MaxBars = CS.Bf / MinSpacing
                        ' Only a True result produces a new lining. The bars the solver chose are
                        ' read back from CS.RStop and CS.RSbot below.
                        Dim Optimized As Boolean = RC.OptimizeConcreteSection(CS, False, MOD_Concrete.ConcreteCodes(iCode), iCode, DS.ExamineHighSeismicReinfRequire, DS.ProjectInfo, 1.0#, False, FS, Loads, MinBarD, MaxBarD, P3.RebarSteel, P3.Concrete, RCmessage, DS.SizeStandard, False, True, MinBars, MaxBars, MinAs, False)
                        If Optimized Then
                            iSECREPLACE.Add(res.sectionId)
                            ' CType throws if the copied lining is not a reinforcedConcreteLining.
                            Dim NewLining As reinforcedConcreteLining = CType(P3.Linings(res.sectionId).copyme, reinforcedConcreteLining)
                            CS.RStop(0).UseSpacing = True
                            ' Spacing is rebuilt from the bar count. Example: Bf 1.0 with 6 bars
                            ' and RoundDX 2 gives 1/6 rounded to 3 decimals, 0.167.
                            CS.RStop(0).Space = Math.Round(CS.Bf / CS.RStop(0).N, DS.ProjectInfo.RoundDX + 1)
                            ' The top layer replaces the first mesh when one exists. The bottom
                            ' layer is written only when the lining has exactly two meshes.
                            If NewLining.WireMesh.Count > 0 Then NewLining.WireMesh(0) = CS.RStop(0)
                            If NewLining.WireMesh.Count = 2 Then
                                CS.RSbot(0).UseSpacing = True
                                CS.RSbot(0).Space = Math.Round(CS.Bf / CS.RSbot(0).N, DS.ProjectInfo.RoundDX + 1)
                                NewLining.WireMesh(1) = CS.RSbot(0)
                            End If
                            NewSections.Add(NewLining)
                        End If
                    End If
                Case 3
            End Select
        Next
        ' Returning Nothing instead of an empty list is what makes OptimizeTunnelInstanceLining
        ' report False.
        If NewSections.Count > 0 Then
            Return NewSections
        Else
            Return Nothing
        End If
    End Function

    Partial Public Class TunnelSection
        'Attributes
        Public Name As String
        Public Tag As String
        ''' <summary>
        ''' Holds one of the SHAPE_ constants below and is saved and read as its integer value.
        ''' </summary>
        Public SHAPE_TYPE As Integer
        Public Const SHAPE_CIRCULAR As Integer = 0
        Public Const SHAPE_BOX As Integer = 1
        Public Const SHAPE_HORSESHOE As Integer = 2
        Public Const SHAPE_OVAL As Integer = 3
        Public Const SHAPE_USER As Integer = 4

        'circular section
        Public r As Double  'radius

        'box and horseshoe sections
        Public HAS_INITIAL_PROP As Boolean = False
        Public b As Double  'width
        Public H As Double  'height
        Public rH As Double 'horizontal filled arch ratio
        Public rV As Double 'vertical filled arch ratio
        Public HAS_hor_base As Boolean = False

        'Lining
        Public LiningId_Initial As Integer
        ''' <summary>
        ''' The initial and final lining ids are attached to the circular control segment, the
        ''' initial one only when HAS_INITIAL_PROP is set.
        ''' </summary>
        Public LiningId_final As Integer
        Public LiningId_roof As Integer
        Public LiningId_wall As Integer
        Public LiningId_base As Integer

        'materials
        Public Const MAT_CONC As Integer = 0
        Public Const MAT_STEEL As Integer = 1

        'others
        Public Yr As Double             'rock submerged unit weight
        Public Permeability As Double = 0.0000000001  'Rock permeability
        ''' <summary>
        ''' Shared by all sections. It starts at -1 so the first generated tag is TUNNEL_SECTION_0,
        ''' and ReadFromXML overwrites it with the stored value.
        ''' </summary>
        Public Shared NextTagNumber As Integer = -1
        ''' <summary>
        ''' UpdateCircularAnalysisSection replaces this whenever r &gt; 0.
        ''' </summary>
        Public GenericSection As New genericTunnelSection

        Public HasTunnelFiller As Boolean
        Public TunnelFiller As New TunnelFillerSettings

        ''' <summary>
        ''' With SetNextTag False, Tag stays Nothing and no tag number is consumed; Clone and the
        ''' XML reader use this form.
        ''' </summary>
        Public Sub New(ByVal SetNextTag As Boolean)
            If SetNextTag Then Me.Tag = GetNextTag()
        End Sub

        ''' <summary>
        ''' Unit system 1 gets radius 10 and permeability 3.5e-10, and any other system gets radius
        ''' 3 and 1e-10. The initial lining is switched off before the geometry is rebuilt, so only
        ''' a final lining is attached.
        ''' </summary>
        Public Sub SetDefault(ByRef MyI As MODprojectInfo.ProjectInformation)
            If MyI.UnitSystem = 1 Then
                Me.r = 10
                Me.Name = "20 ft diam. Circular tunnel"
                Me.Permeability = 0.00000000035
            Else
                Me.r = 3
                Me.Name = "6m diam. Circular tunnel"
                Me.Permeability = 0.0000000001
            End If
            Me.HAS_INITIAL_PROP = False

            UpdateCircularAnalysisSection(Me)
        End Sub

        ''' <summary>
        ''' Works on the section passed in, not on Me. With r ≤ 0 nothing changes, so any earlier
        ''' GenericSection stays.
        ''' </summary>
        Friend Sub UpdateCircularAnalysisSection(ByRef o As MOD_Tunnels.TunnelSection)
            If o.r > 0 Then
                Dim SegList As New List(Of controlSegment)
                Dim aSeg As New controlSegment
                ' Places 25 nodes at equal steps of 360/25 = 14.4 degrees. Node i lies at angle
                ' 90° − 14.4°·i, with x = r·cos and y = −r·sin, so node 0 is (0, −r) and x grows
                ' positive first.
                Dim NSS As Integer = 25
                For i = 0 To NSS - 1
                    aSeg.actualsegment.n.Add(New MeshNode(i,
                                                      o.r * Math.Cos(Math.PI * 0.5 - (i / NSS) * 2 * Math.PI),
                                                      -o.r * Math.Sin(Math.PI * 0.5 - (i / NSS) * 2 * Math.PI),
                                                      0))
                Next
                ' A 26th node repeats node 0's id and position, closing the ring.
                aSeg.actualsegment.n.Add(New MeshNode(0,
                                                      o.r * Math.Cos(Math.PI * 0.5),
                                                      -o.r * Math.Sin(Math.PI * 0.5),
                                                      0))

                If o.HAS_INITIAL_PROP Then
                    aSeg.linings.Add(New segmentLining("Initial lining", o.LiningId_Initial))
                End If
                aSeg.linings.Add(New segmentLining("Final lining", o.LiningId_final))
                SegList.Add(aSeg)

                'Area
                o.GenericSection = New genericTunnelSection
                o.GenericSection.Lmax = o.r
                o.GenericSection.ExPolUser.pointlist.Add(New userSegment(o.r, 0))
                o.GenericSection.ExPolUser.pointlist.Add(New userSegment(-o.r, 0, o.r, 0, 0))
                o.GenericSection.ExPolUser.pointlist.Add(New userSegment(o.r, 0, o.r, 0, 0))
                o.GenericSection.ControlableSegmentsEx = SegList
                ' The area polygon repeats the same 26 points as the control segment, and
                ' polysegmentEx receives it through copyme.
                Dim aPoly As New MeshPolySegment
                For i = 0 To NSS - 1
                    aPoly.n.Add(New MeshNode(i,
                                                      o.r * Math.Cos(Math.PI * 0.5 - (i / NSS) * 2 * Math.PI),
                                                      -o.r * Math.Sin(Math.PI * 0.5 - (i / NSS) * 2 * Math.PI),
                                                      0))
                Next
                aPoly.n.Add(New MeshNode(0,
                                                      o.r * Math.Cos(Math.PI * 0.5),
                                                      -o.r * Math.Sin(Math.PI * 0.5),
                                                      0))
                o.GenericSection.Areas.Add(aPoly)
                o.GenericSection.polysegmentEx = aPoly.copyme
            End If
        End Sub

        ''' <summary>
        ''' Each call consumes one number. Example: with the counter at -1 it returns
        ''' TUNNEL_SECTION_0, and the next call returns TUNNEL_SECTION_1.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            TunnelSection.NextTagNumber += 1
            Return "TUNNEL_SECTION_" & TunnelSection.NextTagNumber
        End Function

        ''' <summary>
        ''' Tag is copied only when CopyTag is True; otherwise the clone's Tag is Nothing and no new
        ''' tag is generated. TunnelFiller and GenericSection are duplicated through their own Clone
        ''' and copyme.
        ''' </summary>
        Public Function Clone(ByVal CopyTag As Boolean) As TunnelSection
            Dim X As New TunnelSection(False)
            X.Name = Me.Name
            X.SHAPE_TYPE = Me.SHAPE_TYPE
            X.HAS_INITIAL_PROP = Me.HAS_INITIAL_PROP
            X.HAS_hor_base = Me.HAS_hor_base
            If CopyTag Then X.Tag = Me.Tag
            X.r = Me.r
            X.b = Me.b
            X.H = Me.H
            X.rH = Me.rH
            X.rV = Me.rV
            X.LiningId_Initial = Me.LiningId_Initial
            X.LiningId_final = Me.LiningId_final
            X.LiningId_base = Me.LiningId_base
            X.LiningId_roof = Me.LiningId_roof
            X.LiningId_wall = Me.LiningId_wall
            X.Permeability = Me.Permeability
            X.HasTunnelFiller = Me.HasTunnelFiller
            X.TunnelFiller = Me.TunnelFiller.Clone()
            X.GenericSection = Me.GenericSection.copyme

            Return X
        End Function

        ''################################################################
        ''################ XML FUNCTIONS               ###################
        ''################################################################
        Public Shared Function writeSectionsToXMLString(ByRef T As List(Of TunnelSection)) As String
            Dim Xtot As String
            Dim stream = New System.Text.StringBuilder()
            ' Any exception during writing returns an empty string rather than partial XML. Output
            ' is indented with tabs.
            Try
                Dim settings As New Xml.XmlWriterSettings()
                settings.Indent = True
                settings.IndentChars = ControlChars.Tab
                settings.Encoding = New System.Text.UTF8Encoding()
                Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(stream, settings)
                ' Writing is delegated to WriteListToXML. Flush and Close must run before the
                ' builder is read, or buffered content would be left out of the string.
                MOD_Tunnels.TunnelSection.WriteListToXML(writer, T)
                writer.Flush()
                writer.Close()
            Catch ex As Exception
                Return ""
            End Try
            Xtot = stream.ToString
            Return Xtot
        End Function
        ''' <summary>
        ''' NH is cleared before parsing, so on a failure the function returns False and NH keeps
        ''' only the sections read before the error.
        ''' </summary>
        Public Shared Function readXMLString(ByRef xml As String, ByRef NH As List(Of TunnelSection)) As Boolean
            Dim allNodes As Xml.XmlNodeList
            Dim NewNode As Xml.XmlNode
            Dim Newparam As Xml.XmlNode
            NH.Clear()
            Try
                Dim reader As Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(xml))
                Dim xmldoc As New Xml.XmlDocument
                xmldoc.Load(reader)

                ' Only a root element named TunnelSections is matched. Inside it, child elements
                ' other than TunnelSection are ignored.
                allNodes = xmldoc.SelectNodes("/TunnelSections")

                For Each NewNode In allNodes
                    Dim tag As String = NewNode.LocalName

                    Select Case tag
                        Case "TunnelSections"
                            For Each Newparam In NewNode.ChildNodes
                                Dim Ptag As String = Newparam.LocalName
                                Select Case Ptag
                                    Case "TunnelSection"
                                        ' Sections are created with SetNextTag False, so reading
                                        ' consumes no tag number and the stored TAG is used
                                        ' instead.
                                        Dim NewSection As New TunnelSection(False)
                                        NewSection.ReadFromXML(Newparam.ChildNodes)
                                        NH.Add(NewSection)
                                End Select
                            Next

                    End Select
                Next
                reader.Close()
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
        ''' <summary>
        ''' Values are written through implicit string conversion under Option Strict Off. Every
        ''' section also writes the shared NextTagNumber, so each saved section carries the counter
        ''' as it stood at save time.
        ''' </summary>
        Public Sub WriteToXML(ByRef v As System.Xml.XmlWriter, ByRef ID As String)
            v.WriteStartElement("TunnelSection")
            v.WriteAttributeString("ID", ID)
            v.WriteElementString("Name", Me.Name)
            v.WriteElementString("SHAPE_TYPE", Me.SHAPE_TYPE)
            v.WriteElementString("TAG", Me.Tag)
            v.WriteElementString("r", Me.r)
            v.WriteElementString("b", Me.b)
            v.WriteElementString("H", Me.H)
            v.WriteElementString("rH", Me.rH)
            v.WriteElementString("rV", Me.rV)
            v.WriteElementString("HAS_INITIAL_PROP", Me.HAS_INITIAL_PROP)
            v.WriteElementString("HAS_hor_base", Me.HAS_hor_base)
            v.WriteElementString("LiningId_base", Me.LiningId_base)
            v.WriteElementString("LiningId_final", Me.LiningId_final)
            v.WriteElementString("LiningId_Initial", Me.LiningId_Initial)
            v.WriteElementString("LiningId_roof", Me.LiningId_roof)
            v.WriteElementString("LiningId_wall", Me.LiningId_wall)
            v.WriteElementString("NextTagNumber", TunnelSection.NextTagNumber)
            v.WriteElementString("Permeability", Me.Permeability)
            v.WriteElementString("HasTunnelFiller", Me.HasTunnelFiller)
            GenericSection.WriteToXML(v, ID)
            ' TunnelFiller is written only when it is not Nothing, with "Data" and "TunnelFiller"
            ' passed as names.
            If Me.TunnelFiller IsNot Nothing Then Me.TunnelFiller.WriteToXML(v, "Data", "TunnelFiller")
            v.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Matches child elements by name. Unknown names are ignored and missing ones keep their
        ''' current values. Text is converted implicitly, so a non-numeric value throws, which
        ''' readXMLString turns into a False result.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xl As Xml.XmlNodeList)
            Dim tag As String
            For Each xNode As Xml.XmlNode In xl
                tag = xNode.LocalName
                Select Case tag
                    Case "Name" : Me.Name = xNode.InnerText
                    Case "SHAPE_TYPE" : SHAPE_TYPE = xNode.InnerText
                    Case "TAG" : Me.Tag = xNode.InnerText
                    Case "r" : Me.r = xNode.InnerText
                    Case "b" : Me.b = xNode.InnerText
                    Case "H" : Me.H = xNode.InnerText
                    Case "rV" : Me.rV = xNode.InnerText
                    Case "rH" : Me.rH = xNode.InnerText
                    Case "HAS_INITIAL_PROP" : Me.HAS_INITIAL_PROP = xNode.InnerText
                    Case "HAS_hor_base" : Me.HAS_hor_base = xNode.InnerText
                    Case "LiningId_final" : Me.LiningId_final = xNode.InnerText
                    Case "LiningId_base" : Me.LiningId_base = xNode.InnerText
                    Case "LiningId_Initial" : Me.LiningId_Initial = xNode.InnerText
                    Case "LiningId_roof" : Me.LiningId_roof = xNode.InnerText
                    Case "LiningId_wall" : Me.LiningId_wall = xNode.InnerText
                    ' The shared counter is restored from the file; with several sections, the
                    ' last stored value read wins.
                    Case "NextTagNumber" : TunnelSection.NextTagNumber = xNode.InnerText
                    Case "Permeability" : Me.Permeability = xNode.InnerText
                    ' GenericSection and TunnelFiller are filled in place from their child nodes
                    ' rather than replaced.
                    Case "genericTunnelSection" : GenericSection.ReadFromXML(xNode.ChildNodes)
                    Case "HasTunnelFiller" : Me.HasTunnelFiller = xNode.InnerText
                    Case "TunnelFiller" : Me.TunnelFiller.ReadXML(xNode.ChildNodes)
                End Select
            Next
        End Sub

    End Class

End Module
End Namespace
